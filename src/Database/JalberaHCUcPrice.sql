-- The price database (Database\JalberaHCUcPrice.mdb): the options of items 1 to 6. Each item-2
-- option code has a price and COGS column pair (frmHDDetail.BindCboOption).
CREATE TABLE MHDModelOptions (ItemNo INTEGER, [Option] TEXT, OptionDescIP TEXT,
  [20price] REAL, [20COGS] REAL, [30price] REAL, [30COGS] REAL,
  PreItem INTEGER, PreOption TEXT, Notes TEXT, [Current] BOOLEAN, ListOrder INTEGER);
INSERT INTO MHDModelOptions VALUES (1, 'HD', 'Desiccant Dehumidifier', 0, 0, 0, 0, NULL, NULL, NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (2, '20', 'HD 20 Series', 18500, 12100, 0, 0, NULL, NULL, NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (2, '30', 'HD 30 Series', 0, 0, 26900, 17800, NULL, NULL, 'Discontinued', 0, 2);
INSERT INTO MHDModelOptions VALUES (3, '04', '4 Ton', 0, 0, 0, 0, 2, '20', NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (3, '06', '6 Ton', 2400, 1500, 0, 0, 2, '20', NULL, 1, 2);
INSERT INTO MHDModelOptions VALUES (3, '10', '10 Ton', 0, 0, 0, 0, 2, '30', NULL, 1, 3);
INSERT INTO MHDModelOptions VALUES (3, '08', '8 Ton', 0, 0, 0, 0, 2, '20,30', 'Discontinued', 0, 4);
INSERT INTO MHDModelOptions VALUES (4, 'S', 'Standard', 0, 0, 0, 0, NULL, NULL, NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (5, 'A', 'R-410A', 0, 0, 0, 0, NULL, NULL, NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (5, 'B', 'R-22', 150, 90, 220, 130, NULL, NULL, NULL, 1, 2);
INSERT INTO MHDModelOptions VALUES (6, 'C', '460/3/60', 0, 0, 0, 0, NULL, NULL, NULL, 1, 1);
INSERT INTO MHDModelOptions VALUES (6, 'D', '208-230/3/60', 0, 0, 0, 0, NULL, NULL, NULL, 1, 2);

-- The main database (Database\JalberaHCUc.mdb): model defaults, coils, compressors, wheels and
-- heat size codes. The build turns this text into the SQLite file that the program opens.
CREATE TABLE MHDModelDefault (UnitSize TEXT, Circuits INTEGER, SupplyFanType TEXT, SupplyFanModel TEXT,
  ReactFanModel TEXT, MaxOASCFM REAL, MinOASCFM REAL, MaxRASCFM REAL, MinRASCFM REAL, OASCFM REAL,
  RASCFM REAL, DXCoil TEXT, ReactCoil TEXT, CWCoil TEXT, DessicantWheel TEXT,
  [R-410ACompressor] TEXT, [R-22Compressor] TEXT);
INSERT INTO MHDModelDefault VALUES ('2004', 1, 'FC', 'G10 FC', 'G10 FC', 2400, 1000, 2200, 900, 1600, 1500, 'DX-4', 'CN-4', NULL, 'DW-4', 'SC410-4', 'SC22-4');
INSERT INTO MHDModelDefault VALUES ('2006', 1, 'FC', 'G12 FC', 'G12-9 FC', 3600, 1500, 3300, 1300, 2400, 2200, 'DX-6', 'CN-6', NULL, 'DW-6', 'SC410-6', 'SC22-6');
INSERT INTO MHDModelDefault VALUES ('3010', 1, 'FC', 'ATZAF 15-15', 'ATZAF 15-15', 6000, 2500, 5500, 2200, 4000, 3700, 'DX-10', 'CN-10', NULL, 'DW-10', 'SC410-10', 'SC22-10');

CREATE TABLE MHDCoils (Model TEXT, [Coil Location] TEXT, CoilStyle TEXT, Circuits INTEGER, PatCode TEXT,
  FPI INTEGER, Rows INTEGER, FinnedH REAL, TubesHigh INTEGER, FinnedL REAL, TubeWall TEXT, FinTreat TEXT,
  FinMaterial TEXT, TubesFed INTEGER, TubesFed1 INTEGER);
INSERT INTO MHDCoils VALUES ('DX-4', 'Supply DX', 'EK', 1, 'P', 12, 4, 20, 16, 30, '0.016', 'S', '0.006', 8, 8);
INSERT INTO MHDCoils VALUES ('CN-4', 'Reactivation', 'CN', 1, 'P', 12, 3, 25, 20, 36, '0.016', 'S', '0.006', 10, 10);
INSERT INTO MHDCoils VALUES ('DX-6', 'Supply DX', 'EK', 1, 'P', 12, 4, 25, 20, 36, '0.016', 'S', '0.006', 10, 10);
INSERT INTO MHDCoils VALUES ('CN-6', 'Reactivation', 'CN', 1, 'P', 12, 3, 30, 24, 45, '0.016', 'S', '0.006', 12, 12);
INSERT INTO MHDCoils VALUES ('DX-10', 'Supply DX', 'EN', 1, 'P', 12, 4, 35, 28, 48, '0.016 Rifled', 'S', '0.006', 14, 14);
INSERT INTO MHDCoils VALUES ('CN-10', 'Reactivation', 'CN', 1, 'P', 12, 3, 40, 32, 60, '0.016', 'S', '0.006', 16, 16);

-- Ten-coefficient curves in evaporating (s) and condensing (D) temperature, in the order that
-- frmHDDetail.CalculateCompressor uses: 1, s, D, s^2, sD, D^2, s^3, Ds^2, sD^2, D^3.
-- RT_C: capacity in Btu/h; RT_W: watts; RT_A: amps at 460 V; RT_M: mass flow in lb/h.
CREATE TABLE Compressor (Model TEXT, HCUcVoltage TEXT,
  RT_C0 REAL, RT_C1 REAL, RT_C2 REAL, RT_C3 REAL, RT_C4 REAL, RT_C5 REAL, RT_C6 REAL, RT_C7 REAL, RT_C8 REAL, RT_C9 REAL,
  RT_W0 REAL, RT_W1 REAL, RT_W2 REAL, RT_W3 REAL, RT_W4 REAL, RT_W5 REAL, RT_W6 REAL, RT_W7 REAL, RT_W8 REAL, RT_W9 REAL,
  RT_A0 REAL, RT_A1 REAL, RT_A2 REAL, RT_A3 REAL, RT_A4 REAL, RT_A5 REAL, RT_A6 REAL, RT_A7 REAL, RT_A8 REAL, RT_A9 REAL,
  RT_M0 REAL, RT_M1 REAL, RT_M2 REAL, RT_M3 REAL, RT_M4 REAL, RT_M5 REAL, RT_M6 REAL, RT_M7 REAL, RT_M8 REAL, RT_M9 REAL,
  RLA REAL, TestVoltage REAL, CrankcaseWatts REAL);
INSERT INTO Compressor VALUES ('SC410-4', 'C', 54600, 900, -400, 4, 0, -0.5, 0, 0, 0, 0, -2795, 15, 45, 0, 0, 0.05, 0, 0, 0, 0, 0.5, 0.002, 0.05, 0, 0, 0, 0, 0, 0, 0, 300, 8, 0.5, 0, 0, 0, 0, 0, 0, 0, 9, 460, 70);
INSERT INTO Compressor VALUES ('SC410-4', 'D', 54600, 900, -400, 4, 0, -0.5, 0, 0, 0, 0, -2795, 15, 45, 0, 0, 0.05, 0, 0, 0, 0, 0.5, 0.002, 0.05, 0, 0, 0, 0, 0, 0, 0, 300, 8, 0.5, 0, 0, 0, 0, 0, 0, 0, 18, 230, 70);
INSERT INTO Compressor VALUES ('SC410-6', 'C', 81900, 1350, -600, 6, 0, -0.75, 0, 0, 0, 0, -4192.5, 22.5, 67.5, 0, 0, 0.075, 0, 0, 0, 0, 0.75, 0.003, 0.075, 0, 0, 0, 0, 0, 0, 0, 450, 12, 0.75, 0, 0, 0, 0, 0, 0, 0, 13.5, 460, 70);
INSERT INTO Compressor VALUES ('SC410-6', 'D', 81900, 1350, -600, 6, 0, -0.75, 0, 0, 0, 0, -4192.5, 22.5, 67.5, 0, 0, 0.075, 0, 0, 0, 0, 0.75, 0.003, 0.075, 0, 0, 0, 0, 0, 0, 0, 450, 12, 0.75, 0, 0, 0, 0, 0, 0, 0, 27, 230, 70);
INSERT INTO Compressor VALUES ('SC410-10', 'C', 136500, 2250, -1000, 10, 0, -1.25, 0, 0, 0, 0, -6987.5, 37.5, 112.5, 0, 0, 0.125, 0, 0, 0, 0, 1.25, 0.005, 0.125, 0, 0, 0, 0, 0, 0, 0, 750, 20, 1.25, 0, 0, 0, 0, 0, 0, 0, 22.5, 460, 70);
INSERT INTO Compressor VALUES ('SC410-10', 'D', 136500, 2250, -1000, 10, 0, -1.25, 0, 0, 0, 0, -6987.5, 37.5, 112.5, 0, 0, 0.125, 0, 0, 0, 0, 1.25, 0.005, 0.125, 0, 0, 0, 0, 0, 0, 0, 750, 20, 1.25, 0, 0, 0, 0, 0, 0, 0, 45, 230, 70);
INSERT INTO Compressor VALUES ('SC22-4', 'C', 51870, 855, -380, 3.8, 0, -0.475, 0, 0, 0, 0, -2655.25, 14.25, 42.75, 0, 0, 0.0475, 0, 0, 0, 0, 0.475, 0.0019, 0.0475, 0, 0, 0, 0, 0, 0, 0, 285, 7.6, 0.475, 0, 0, 0, 0, 0, 0, 0, 8.55, 460, 70);
INSERT INTO Compressor VALUES ('SC22-4', 'D', 51870, 855, -380, 3.8, 0, -0.475, 0, 0, 0, 0, -2655.25, 14.25, 42.75, 0, 0, 0.0475, 0, 0, 0, 0, 0.475, 0.0019, 0.0475, 0, 0, 0, 0, 0, 0, 0, 285, 7.6, 0.475, 0, 0, 0, 0, 0, 0, 0, 17.1, 230, 70);
INSERT INTO Compressor VALUES ('SC22-6', 'C', 77805, 1282.5, -570, 5.7, 0, -0.7125, 0, 0, 0, 0, -3982.875, 21.375, 64.125, 0, 0, 0.0713, 0, 0, 0, 0, 0.7125, 0.0029, 0.0713, 0, 0, 0, 0, 0, 0, 0, 427.5, 11.4, 0.7125, 0, 0, 0, 0, 0, 0, 0, 12.825, 460, 70);
INSERT INTO Compressor VALUES ('SC22-6', 'D', 77805, 1282.5, -570, 5.7, 0, -0.7125, 0, 0, 0, 0, -3982.875, 21.375, 64.125, 0, 0, 0.0713, 0, 0, 0, 0, 0.7125, 0.0029, 0.0713, 0, 0, 0, 0, 0, 0, 0, 427.5, 11.4, 0.7125, 0, 0, 0, 0, 0, 0, 0, 25.65, 230, 70);
INSERT INTO Compressor VALUES ('SC22-10', 'C', 129675, 2137.5, -950, 9.5, 0, -1.1875, 0, 0, 0, 0, -6638.125, 35.625, 106.875, 0, 0, 0.1188, 0, 0, 0, 0, 1.1875, 0.0047, 0.1188, 0, 0, 0, 0, 0, 0, 0, 712.5, 19, 1.1875, 0, 0, 0, 0, 0, 0, 0, 21.375, 460, 70);
INSERT INTO Compressor VALUES ('SC22-10', 'D', 129675, 2137.5, -950, 9.5, 0, -1.1875, 0, 0, 0, 0, -6638.125, 35.625, 106.875, 0, 0, 0.1188, 0, 0, 0, 0, 1.1875, 0.0047, 0.1188, 0, 0, 0, 0, 0, 0, 0, 712.5, 19, 1.1875, 0, 0, 0, 0, 0, 0, 0, 42.75, 230, 70);

CREATE TABLE DesiccantWheel (Model TEXT, WheelDepth REAL, WheelFaceArea REAL, WheelMotor REAL, WheelRPH REAL);
INSERT INTO DesiccantWheel VALUES ('DW-4', 200, 7, 0.25, 20);
INSERT INTO DesiccantWheel VALUES ('DW-6', 200, 10, 0.25, 20);
INSERT INTO DesiccantWheel VALUES ('DW-10', 200, 16, 0.5, 18);

CREATE TABLE ERVProcessMinSCFM (UnitSize TEXT, HeatType TEXT, HeatSizeCode TEXT);
INSERT INTO ERVProcessMinSCFM VALUES ('2004', 'E', '10');
INSERT INTO ERVProcessMinSCFM VALUES ('2004', 'E', '15');
INSERT INTO ERVProcessMinSCFM VALUES ('2004', 'G', '100');
INSERT INTO ERVProcessMinSCFM VALUES ('2006', '0', '0');
CREATE TABLE HCUProcessMinSCFM (UnitSize TEXT, HeatType TEXT, HeatSizeCode TEXT, Item7 TEXT, Item9 TEXT);
INSERT INTO HCUProcessMinSCFM VALUES ('2004', 'E', '20', 'A,B', 'N');
INSERT INTO HCUProcessMinSCFM VALUES ('2004', 'E', '30', 'C', 'N,P');
INSERT INTO HCUProcessMinSCFM VALUES ('2004', 'G', '150', 'A', 'P');
CREATE TABLE EPXProcessMinSCFM (UnitSize TEXT, HeatType TEXT, HeatSizeCode TEXT);
INSERT INTO EPXProcessMinSCFM VALUES ('2006', 'G', '200');
INSERT INTO EPXProcessMinSCFM VALUES ('2006', 'G', '250');
CREATE TABLE ACSProcessMinSCFM (UnitSize TEXT, HeatType TEXT, HeatSizeCode TEXT);
INSERT INTO ACSProcessMinSCFM VALUES ('3010', 'E', '40');

-- The customer database (Database\JalberaCustomer_HCUc.mdb): the runs of a unit. Runs of the unit
-- window are kept under UnitID -1.
CREATE TABLE UnitRun (UnitID INTEGER, DesignCondition BOOLEAN, Notes TEXT, Configuration TEXT,
  SCFM_A REAL, DB_A REAL, WB_A REAL, Grain_A REAL, TInput_A TEXT, UoM_A TEXT, DB_A_W REAL,
  SCFM_R REAL, DB_R REAL, WB_R REAL, Grain_R REAL, TInput_R TEXT, UoM_R TEXT, DB_R_W REAL,
  SCFM_M REAL, DB_M REAL, WB_M REAL, Grain_M REAL,
  SCFM_B REAL, DB_B REAL, WB_B REAL, Grain_B REAL, DB_B_W REAL, PD_B REAL,
  SST1 REAL, SCT1 REAL, Qt_DX REAL, Qs_DX REAL, Qt_B REAL,
  SCFM_D REAL, DB_D REAL, WB_D REAL, Grain_D REAL, DewP_D REAL, DB_D_W REAL,
  SCFM_E REAL, DB_E REAL, WB_E REAL, Grain_E REAL,
  SCFM_F REAL, DB_F REAL, WB_F REAL, Grain_F REAL, PD_R REAL, PD_C REAL, PD_CTop REAL,
  Qt_Total REAL, Qs_Total REAL, UnitEER REAL, UnitTkW REAL, MoistureRemove_Total REAL,
  SPFan_BHP_BL REAL, RAFan_BHP_BL REAL);

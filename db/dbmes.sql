-- dbmes (Sybase ASE, reached through ODBC): catalog created by the SQL stand-in (stubs/SqlServer); tables below.

-- dbmes tables read and written by 012 TELNOVIO.AlsaRex (clsEngineMES, clsLaborVouchers).
CREATE TABLE dbo.mespohdr (
    plnt varchar(4) NOT NULL,
    eto_ln varchar(10) NULL,
    q2c_nbr varchar(25) NOT NULL,
    ln_nbr smallint NOT NULL,
    bom_nbr int NOT NULL,
    sub_ln_itm_id varchar(2) NOT NULL,
    orig_shpschd_id varchar(2) NOT NULL,
    shp_splt int NULL,
    sect_id int NOT NULL,
    prdn_ord_nbr varchar(12) NOT NULL,
    disp_dt datetime NULL,
    due_to_fnsh_dt datetime NULL
);
CREATE TABLE dbo.mespodtl (
    prdn_ord_nbr varchar(12) NOT NULL,
    series varchar(10) NULL,
    eto_workctr varchar(10) NOT NULL,
    next_series varchar(10) NULL,
    next_eto_workctr varchar(10) NULL,
    run_tm_mins int NULL,
    due_to_strt_dt datetime NULL,
    due_to_fnsh_dt datetime NULL,
    act_strt_dt datetime NULL,
    act_fnsh_dt datetime NULL,
    prdn_dtl_status_cd varchar(2) NULL,
    update_dt datetime NULL
);
CREATE TABLE dbo.messordr (
    plnt varchar(4) NOT NULL,
    q2c_nbr varchar(25) NOT NULL,
    ln_nbr smallint NOT NULL,
    bom_nbr int NOT NULL,
    ln_dsply_seq_nbr varchar(3) NOT NULL,
    sub_ln_itm_id varchar(2) NOT NULL,
    orig_shpschd_id varchar(2) NOT NULL,
    curr_prom_dt datetime NULL,
    trgt_dt datetime NULL,
    bom_ref_msg varchar(60) NULL
);
CREATE TABLE dbo.mesbomdtl (
    bom_nbr int NOT NULL,
    ln_nbr smallint NOT NULL,
    sect_id int NOT NULL,
    shp_splt varchar(2) NULL,
    cell_nbr varchar(10) NULL,
    parent_part_nbr varchar(20) NULL,
    comp_part_nbr varchar(20) NULL,
    qty_per decimal(12,4) NULL,
    ext_qty_per decimal(12,4) NULL
);
CREATE TABLE dbo.meslabordtl (
    plnt varchar(4) NOT NULL,
    prdn_ord_nbr varchar(12) NOT NULL,
    eto_workctr varchar(10) NOT NULL,
    operator varchar(30) NULL,
    strt_dt datetime NULL,
    total_tm int NULL
);

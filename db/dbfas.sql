-- dbfas (Sybase ASE, reached through ODBC): FAS tables 010 Cola_DMS reads (DatabaseConnections.cs).
CREATE TABLE dbo.fasnest (
    mfg_loc varchar(3) NOT NULL,
    nest_id varchar(12) NOT NULL,
    nest_notes varchar(255) NULL,
    fas_due_dt datetime NULL
);
CREATE TABLE dbo.fasfbord (
    mfg_loc varchar(3) NOT NULL,
    q2c_nbr varchar(25) NOT NULL,
    bom_nbr int NULL,
    ln_nbr smallint NULL,
    sub_ln_itm_id varchar(2) NULL,
    shpschd_id varchar(2) NULL,
    orig_shpschd_id varchar(2) NULL,
    catlg_nbr varchar(34) NULL,
    cmpl_dt datetime NOT NULL,
    cmpl_qty int NOT NULL,
    grp varchar(5) NULL,
    mfg_part_nbr varchar(15) NULL,
    nest_id varchar(12) NULL,
    oper_id varchar(6) NULL,
    ord_qty int NOT NULL,
    seq_nbr int NOT NULL,
    status_cd varchar(1) NULL,
    workctr varchar(10) NULL
);
CREATE TABLE dbo.faskbord (
    mfg_loc varchar(3) NOT NULL,
    ord_nbr varchar(25) NOT NULL,
    amaps_ord_nbr varchar(25) NULL,
    ek_asmbly_ln varchar(5) NULL,
    expdt_by varchar(6) NULL,
    expdt_dt datetime NOT NULL,
    expdt_ind varchar(1) NULL,
    fas_due_dt datetime NOT NULL,
    mfg_part_nbr varchar(15) NULL,
    ord_dt datetime NOT NULL,
    ord_qty int NOT NULL,
    orig_due_dt datetime NOT NULL,
    prod_ln varchar(4) NULL,
    status_cd varchar(1) NULL,
    user_define_1 varchar(50) NULL,
    user_define_2 varchar(50) NULL,
    user_note varchar(50) NULL,
    dlvr_to varchar(30) NULL
);
CREATE TABLE dbo.fashfbord (
    mfg_loc varchar(3) NOT NULL,
    q2c_nbr varchar(25) NOT NULL,
    bom_nbr int NULL,
    ln_nbr smallint NULL,
    sub_ln_itm_id varchar(2) NULL,
    shpschd_id varchar(2) NULL,
    orig_shpschd_id varchar(2) NULL,
    catlg_nbr varchar(34) NULL,
    cmpl_dt datetime NOT NULL,
    cmpl_qty int NOT NULL,
    grp varchar(5) NULL,
    mfg_part_nbr varchar(15) NULL,
    nest_id varchar(12) NULL,
    oper_id varchar(6) NULL,
    ord_qty int NOT NULL,
    seq_nbr int NOT NULL,
    status_cd varchar(1) NULL,
    workctr varchar(10) NULL
);
CREATE TABLE dbo.fashkbord (
    mfg_loc varchar(3) NOT NULL,
    ord_nbr varchar(25) NOT NULL,
    amaps_ord_nbr varchar(25) NULL,
    ek_asmbly_ln varchar(5) NULL,
    expdt_by varchar(6) NULL,
    expdt_dt datetime NOT NULL,
    expdt_ind varchar(1) NULL,
    fas_due_dt datetime NOT NULL,
    mfg_part_nbr varchar(15) NULL,
    ord_dt datetime NOT NULL,
    ord_qty int NOT NULL,
    orig_due_dt datetime NOT NULL,
    prod_ln varchar(4) NULL,
    status_cd varchar(1) NULL,
    user_define_1 varchar(50) NULL,
    user_define_2 varchar(50) NULL,
    user_note varchar(50) NULL,
    dlvr_to varchar(30) NULL
);
CREATE TABLE dbo.fasordr (
    mfg_loc varchar(3) NOT NULL,
    q2c_nbr varchar(25) NOT NULL,
    bom_nbr int NULL,
    ln_nbr smallint NULL,
    ln_dsply_seq_nbr varchar(3) NULL,
    sub_ln_itm_id varchar(2) NULL,
    orig_shpschd_id varchar(2) NULL,
    catlg_nbr varchar(34) NULL,
    ord_qty int NULL,
    unfilled_qty int NULL,
    curr_prom_dt datetime NULL,
    orig_prom_dt datetime NULL,
    not_b4_dt datetime NULL,
    prgrs_pnt int NULL,
    user_note varchar(50) NULL,
    expdt_ind varchar(1) NULL,
    ord_status varchar(1) NULL,
    purch_name varchar(30) NULL,
    fas_due_dt datetime NULL,
    expdt_dt datetime NULL,
    cnvrt_dt datetime NULL
);
CREATE TABLE dbo.fasbld (
    mfg_loc varchar(3) NOT NULL,
    q2c_nbr varchar(25) NOT NULL,
    bom_nbr int NULL,
    ln_nbr smallint NULL,
    sub_ln_itm_id varchar(2) NULL,
    orig_shpschd_id varchar(2) NULL,
    mfg_part_nbr varchar(15) NULL,
    cmpl_qty int NULL,
    asmbly_ln varchar(5) NULL,
    status_cd varchar(1) NULL
);
CREATE TABLE dbo.fasasdet (
    mfg_loc varchar(3) NOT NULL,
    catlg_nbr varchar(34) NOT NULL,
    asmbly_ln varchar(5) NULL
);

-- dbb2a (Sybase ASE, reached through ODBC): catalog created by the SQL stand-in (stubs/SqlServer); tables below.

-- dbb2a: breaker build history that 012 clsFASorders (LoadFASQH, LoadFASQHBldNbr, LoadFASByBldNbr) reads.
CREATE TABLE dbo.order_history (
    bld_nbr int NOT NULL,
    mfg_loc varchar(3) NOT NULL,
    catlg_nbr varchar(34) NULL,
    bld_qty int NULL,
    asmbly_ln varchar(10) NULL,
    q2c_nbr varchar(25) NULL,
    ln_nbr varchar(3) NULL,
    sub_ln_itm_id varchar(2) NULL,
    orig_shpschd_id varchar(2) NULL,
    status varchar(20) NULL,
    order_cnt int NULL,
    end_dt datetime NULL
);

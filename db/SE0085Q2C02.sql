-- SE0085Q2C02: Q2C code descriptions read by 013 (model MDSS_dbmdsModel, Q2CdB.ssdl).
CREATE TABLE dbo.mdsq2ccd (
    col_nm varchar(255) NOT NULL,
    col_nm_cd_nbr smallint NOT NULL,
    col_nm_cd_char varchar(255) NOT NULL,
    cd_desc_seq_nbr smallint NOT NULL,
    cd_desc varchar(255) NOT NULL,
    lng_cd varchar(255) NOT NULL,
    last_chg_dt datetime NOT NULL,
    last_chg_rsn_cd varchar(255) NOT NULL
);
GO

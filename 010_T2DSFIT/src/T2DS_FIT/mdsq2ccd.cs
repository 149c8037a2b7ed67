/*
 * Holds one row keyed by column-name and code values (col_nm, col_nm_cd_char, col_nm_cd_nbr), with
 * cd_desc text and its cd_desc_seq_nbr, lng_cd, and last-change date and reason.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class mdsq2ccd
    {
        public string cd_desc { get; set; }
        /// <summary>
        /// A short, so values run from -32768 to 32767.
        /// </summary>
        public short cd_desc_seq_nbr { get; set; }
        public string col_nm { get; set; }
        public string col_nm_cd_char { get; set; }
        public short col_nm_cd_nbr { get; set; }
        public System.DateTime last_chg_dt { get; set; }
        public string last_chg_rsn_cd { get; set; }
        public string lng_cd { get; set; }
    }
}

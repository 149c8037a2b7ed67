/*
 * Holds one comment row attached to a FABHeaderData row through FABHdrId, keeping the text, an
 * optional update timestamp and FABHdrUpdAssocId.
 */
namespace T2DS_FIT
{
    using System;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;
    
    public class FABHdrComment
    {
        public string FABHdrCmt { get; set; }
        public int FABHdrCmtId { get; set; }
        /// <summary>
        /// Nullable, so a comment can exist without any update time recorded.
        /// </summary>
        public Nullable<System.DateTime> FABHdrCmtUpdDt { get; set; }
        public int FABHdrId { get; set; }
        public string FABHdrUpdAssocId { get; set; }
        public virtual FABHeaderData FABHeaderData { get; set; }
    }
}

/*
 * Serves one NCR record's stored attachment as a file download. It reads the Id query value as an
 * integer, selects the attachment's name, content type and bytes by NCR_Number, and then writes
 * them to the response as an attachment. A missing row or a null attachment ends the request with
 * 404 and no body.
 */
using System;
using System.Web;
using System.Configuration;
using System.Data.SqlClient;
namespace MRA
{
    public class PdfDownloadHandler : IHttpHandler
    {
        public void ProcessRequest(HttpContext context)
        {
            // A missing or non-numeric Id makes int.Parse throw, so the request fails before any
            // database work.
            int id = int.Parse(context.Request.QueryString["Id"]);
            byte[] bytes;
            string fileName, contentType;
            string constr = ConfigurationManager.ConnectionStrings["SE0085MRA"].ConnectionString;
            using (SqlConnection con = new SqlConnection(constr))
            {
               using (SqlCommand cmd = new SqlCommand())
                {
                    cmd.CommandText = "SELECT Attachment_Name,Attachment_Content_Type,Attachment FROM NCR WHERE NCR_Number=@Id";
                    cmd.Parameters.AddWithValue("@Id", id);
                    cmd.Connection = con;
                    con.Open();
                    using (SqlDataReader sdr = cmd.ExecuteReader())
                    {
                        // Returning here leaves the using blocks, which dispose the reader and the
                        // connection; only the status code is set.
                        if (!sdr.Read() || sdr["Attachment"] == DBNull.Value)
                        {
                            context.Response.StatusCode = 404;
                            return;
                        }
                        // Only the first matching row is read, so any further rows with the same
                        // NCR_Number are ignored.
                        bytes = (byte[])sdr["Attachment"];
                        contentType = sdr["Attachment_Content_Type"].ToString();
                        fileName = sdr["Attachment_Name"].ToString();
                    }
                    con.Close();
                }
            }
            // Headers and content type are set before BinaryWrite and Flush, because flushing
            // sends the headers.
            context.Response.Buffer = true;
            context.Response.Charset = "";
            context.Response.AppendHeader("Content-Disposition", "attachment; filename=" + fileName);
            context.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            context.Response.ContentType = contentType;
            context.Response.BinaryWrite(bytes);
            context.Response.Flush();
            context.Response.End();
        }

        /// <summary>
        /// Returning false makes ASP.NET use a fresh handler instance for each request.
        /// </summary>
        public bool IsReusable
        {
            get
            {
                return false;
            }
        }
    }
}

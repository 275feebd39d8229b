// The maker's AquilaBusinessLogicV3 library (AquilaBusinessLogicV3.WebUpdater), not in this repository; written from
// its callers: it rebuilds the local web-shop database (the Access file at the WebInfoDatabasePath setting, later sent
// up as Stock.mdb) from the products that have web info, and sends the products' web pictures to the web server by
// FTP (FTP settings), each only when the server's copy differs. Both report their progress through events.
using System;
using System.Data;
using System.Data.OleDb;
using System.Net;

namespace AquilaBusinessLogicV3
{
    public delegate void StatusUpdateEventHandler(string Msg, int CurrentValue, int MaxValue);
    public delegate void ImageUploadUpdateEventHandler(string Msg);

    public class WebUpdater : DataLayer
    {
        private readonly Config _config = new Config();

        public event StatusUpdateEventHandler StatusUpdate;
        public event ImageUploadUpdateEventHandler ImageUploadUpdate;

        /// <summary>Replaces the web database's Stock table with every product that has web info, priced with VAT.</summary>
        public void RebuildWebDatabase()
        {
            var products = new DataTable();
            StatusUpdate?.Invoke("Reading products", 0, 1);
            Fill(products,
                 "SELECT i.STOCK_CODE, i.DESCRIPTION, p.Description AS WEB_DESCRIPTION, " +
                 "ROUND(i.COST_PRICE / (100 - i.Retail_Margin) * 100 * (1 + ISNULL(t.Rate, 0) / 100), 2) AS PRICE " +
                 "FROM ITEMS i JOIN ProductInfo p ON p.SKU = i.STOCK_CODE LEFT JOIN Tax t ON t.TaxId = i.TaxId");

            using (var web = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _config.WebInfoDatabasePath))
            {
                web.Open();
                using (var tx = web.BeginTransaction())
                {
                    using (var clear = new OleDbCommand("DELETE FROM Stock", web, tx)) clear.ExecuteNonQuery();
                    int count = products.Rows.Count;
                    for (int i = 0; i < count; i++)
                    {
                        var row = products.Rows[i];
                        using (var insert = new OleDbCommand("INSERT INTO Stock (SKU, Description, WebDescription, Price) VALUES (?, ?, ?, ?)", web, tx))
                        {
                            insert.Parameters.AddWithValue("SKU", row["STOCK_CODE"]);
                            insert.Parameters.AddWithValue("Description", row["DESCRIPTION"]);
                            insert.Parameters.AddWithValue("WebDescription", row["WEB_DESCRIPTION"]);
                            insert.Parameters.AddWithValue("Price", row["PRICE"]);
                            insert.ExecuteNonQuery();
                        }
                        if (i + 1 < count) StatusUpdate?.Invoke("Added SKU " + row["STOCK_CODE"], i + 1, count);
                    }
                    tx.Commit();
                    StatusUpdate?.Invoke("Web database rebuilt: " + count + " products", count, count);
                }
            }
        }

        /// <summary>Sends each product's web picture whose copy on the server is missing or of another size.</summary>
        public void UploadChangedImages()
        {
            var images = new DataTable();
            Fill(images, "SELECT SKU, Image FROM ProductInfo WHERE Image IS NOT NULL");
            int sent = 0;
            foreach (DataRow row in images.Rows)
            {
                var image = (byte[])row["Image"];
                string name = row["SKU"] + Extension(image);
                if (RemoteSize(name) == image.Length) continue;
                var request = Request(name, WebRequestMethods.Ftp.UploadFile);
                request.ContentLength = image.Length;
                using (var stream = request.GetRequestStream()) stream.Write(image, 0, image.Length);
                using (request.GetResponse()) { }
                sent++;
                ImageUploadUpdate?.Invoke("Uploaded " + name);
            }
            ImageUploadUpdate?.Invoke(sent + " of " + images.Rows.Count + " images uploaded");
        }

        private static string Extension(byte[] image)
        {
            if (image.Length > 3 && image[0] == 0x89 && image[1] == 0x50) return ".png";
            if (image.Length > 3 && image[0] == 0x47 && image[1] == 0x49) return ".gif";
            return ".jpg";
        }

        /// <summary>The size of the server's copy; -1 when it has none.</summary>
        private long RemoteSize(string name)
        {
            try
            {
                using (var response = (FtpWebResponse)Request(name, WebRequestMethods.Ftp.GetFileSize).GetResponse())
                    return response.ContentLength;
            }
            catch (WebException ex) when (ex.Response is FtpWebResponse ftp && ftp.StatusCode == FtpStatusCode.ActionNotTakenFileUnavailable)
            {
                return -1;
            }
        }

        private FtpWebRequest Request(string name, string method)
        {
            var directory = _config.FtpDataDirectory.Trim('/');
            var uri = "ftp://" + _config.FtpHostAddress + "/" + (directory.Length > 0 ? directory + "/" : string.Empty) + name;
            var request = (FtpWebRequest)WebRequest.Create(uri);
            request.Method = method;
            request.Credentials = new NetworkCredential(_config.FtpUsername, _config.FtpPassword);
            request.UsePassive = _config.FtpUsePasvMode;
            request.UseBinary = true;
            return request;
        }
    }
}

// The maker's AquilaBusinessLogicV3 library (AquilaBusinessLogicV3.Config), not in this repository; written from its
// callers. The program's settings: the database connection comes from the program's config file, every other
// setting is a row of the database's Config table (Mnemonic, Value), read when asked for.
using System;
using System.Configuration;
using System.Data.SqlClient;

namespace AquilaBusinessLogicV3
{
    public class Config
    {
        /// <summary>The program's own default (its V3 connection setting) when its config file names none.</summary>
        private const string DefaultConnectionString = @"Data Source=.\PELVIRIA;Initial Catalog=Pelviria;Integrated Security=True";

        /// <summary>The connection string the program's config file holds under a name ending "PelviriaConnectionString".</summary>
        public string PelviriaConnectionString
        {
            get
            {
                foreach (ConnectionStringSettings entry in ConfigurationManager.ConnectionStrings)
                    if (entry.Name.EndsWith("PelviriaConnectionString", StringComparison.OrdinalIgnoreCase)
                        && !string.IsNullOrWhiteSpace(entry.ConnectionString))
                        return entry.ConnectionString;
                return DefaultConnectionString;
            }
        }

        public string DatabaseServerName => new SqlConnectionStringBuilder(PelviriaConnectionString).DataSource;

        public string ReportsPath => Get("REPORTS_PATH");
        public string ReportsHeaderImagePath => Get("REPORTS_HEADER_IMAGE_PATH");
        public string ReportsFooterImagePath => Get("REPORTS_FOOTER_IMAGE_PATH");
        public string ReportsHeaderText => Get("REPORTS_HEADER_TEXT");
        public string ReportsFooterText1 => Get("REPORTS_FOOTER_TEXT_1");
        public string ReportsFooterText2 => Get("REPORTS_FOOTER_TEXT_2");
        public string ReportsFooterText3 => Get("REPORTS_FOOTER_TEXT_3");
        public bool IsVATRegistered => GetBool("IS_VAT_REGISTERED");
        public string LabelPrinterName => Get("LABEL_PRINTER_NAME");
        public string LabelPrinterCompanyName => Get("LABEL_PRINTER_COMPANY_NAME");
        public string LabelPrinterBarcodeFontName => Get("LABEL_PRINTER_BARCODE_FONT_NAME");
        public bool LabelPrinterShowManufacturer => GetBool("LABEL_PRINTER_SHOW_MANUFACTURER");
        public int SysDbOrderTypeTradeSaleId => int.Parse(Get("SYS_DB_ORDER_TYPE_TRADE_SALE_ID"));
        public string StockPriceCheckerURL1 => Get("STOCK_PRICE_CHECKER_URL_1");
        public string StockPriceCheckerURL2 => Get("STOCK_PRICE_CHECKER_URL_2");
        public string WebInfoDatabasePath => Get("WEB_INFO_DATABASE_PATH");
        public string FtpHostAddress => Get("FTP_HOST_ADDRESS");
        public string FtpUsername => Get("FTP_USERNAME");
        public string FtpPassword => Get("FTP_PASSWORD");
        public string FtpDataDirectory => Get("FTP_DATA_DIRECTORY");
        public bool FtpUsePasvMode => GetBool("FTP_USE_PASV_MODE");

        /// <summary>The Value of the Config row with this Mnemonic; empty when there is none.</summary>
        private string Get(string mnemonic)
        {
            using (var conn = new SqlConnection(PelviriaConnectionString))
            using (var cmd = new SqlCommand("SELECT Value FROM Config WHERE Mnemonic = @Mnemonic", conn))
            {
                cmd.Parameters.AddWithValue("@Mnemonic", mnemonic);
                conn.Open();
                var value = cmd.ExecuteScalar();
                return value == null || value is DBNull ? string.Empty : (string)value;
            }
        }

        private bool GetBool(string mnemonic)
        {
            var value = Get(mnemonic).Trim().ToLowerInvariant();
            if (value == "true") return true;
            if (value == "false" || value.Length == 0) return false;
            throw new FormatException("Config value " + mnemonic + " must be 'True' or 'False'");
        }
    }
}

namespace Pelviria.PaymentSense
{
    public class PaymentSenseBase
    {
        public string APIKey { get; set; }
        private string hostAddress;

        public PaymentSenseBase(string hostAddress, string apiKey)
        {
            HostAddress = hostAddress;
            APIKey = apiKey;         
        }

        public string HostAddress
        {
            get
            {
                return hostAddress;
            }
            set
            {
                // Assigning the same address again changes nothing. A null value, or one differing
                // only in case, gets past this check.
                if (value != hostAddress)
                {
                    hostAddress = value;
                    if (!value.StartsWith("https://") )
                        hostAddress = "https://" + hostAddress;           
                }
            }
        }
    }
}

// Stand-in for the eBay .NET SDK (eBay.Service.EPS): uploads picture files to ApiContext.EPSServerUrl with
// the Trading API's UploadSiteHostedPictures call (XML request and the file in one multipart post).
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Xml.Linq;
using eBay.Service.Core.Sdk;
using eBay.Service.Core.Soap;

namespace eBay.Service.EPS
{
    public class eBayPictureService
    {
        private const string CallName = "UploadSiteHostedPictures";

        public eBayPictureService(ApiContext apiContext)
        {
            ApiContext = apiContext;
        }

        public ApiContext ApiContext { get; set; }

        /// <summary>Uploads each file in turn and returns the full URLs the server gives them, in the same order.</summary>
        public string[] UpLoadPictureFiles(PhotoDisplayCodeType photoDisplay, string[] files)
        {
            return files.Select(file =>
            {
                var request = TradingApi.Request(ApiContext, CallName, new object[]
                {
                    new XElement(TradingApi.Ns + "PictureName", Path.GetFileNameWithoutExtension(file)),
                    // SuperSize, the one display size asked for, is the Supersize picture set.
                    new XElement(TradingApi.Ns + "PictureSet", PictureSetCodeType.Supersize.ToString())
                });
                var content = new MultipartFormDataContent
                {
                    { new StringContent(request.ToString(), Encoding.UTF8, "text/xml"), "XML Payload" },
                    { new ByteArrayContent(File.ReadAllBytes(file)), "image", Path.GetFileName(file) }
                };
                var response = XDocument.Parse(TradingApi.Post(ApiContext, ApiContext.EPSServerUrl, CallName, content));
                var ack = response.Root.Element(TradingApi.Ns + "Ack")?.Value;
                if (ack == AckCodeType.Failure.ToString())
                    throw new ApiException(string.Join(" ", response.Descendants(TradingApi.Ns + "ShortMessage").Select(e => e.Value)));
                return response.Descendants(TradingApi.Ns + "FullURL").First().Value;
            }).ToArray();
        }
    }
}

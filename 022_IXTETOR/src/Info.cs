/*
 * Reads and writes the web information record kept for a product and the images attached to it.
 * Plain records go through LINQ queries and AddToProductInfo or UpdateObject. Image data moves
 * through service operations: GetImages decompresses and deserialises a JSON list from the server,
 * and SaveImages serialises, compresses and stores a package as a blob whose id is handed to the
 * server. The name helpers treat the letter part of an image name as a base 26 number (a is 1, z
 * is 26) following a digit prefix, which GetNextImageName uses to produce the name after the
 * highest existing one.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using IXTETOR.db;

namespace IXTETOR
{

    public static partial class Products
    {
        public static class Info
        {
            #region Utility routines

            /// <summary>
            /// SKU and description pair returned by ListDescriptions.
            /// </summary>
            public class ProductInfoDescription
            {
                public int SKU { get; set; }
                public string Description { get; set; }
            }

            /// <summary>
            /// Returns the info record for the SKU, or null. If several records exist, the first
            /// the query yields is returned.
            /// </summary>
            public static IXTETOR.db.ProductInfo GetInfo(int SKU, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductInfo.Where(p => p.SKU == SKU).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Opens a no-tracking context when none is given, unlike the other methods here. It
            /// projects only SKU and Description, so the results are plain objects that no context
            /// tracks.
            /// </summary>
            public static List<ProductInfoDescription> ListDescriptions(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextNoTracking();


                    return ctx.ProductInfo.Select(r => new ProductInfoDescription {SKU = r.SKU, Description = r.Description}).ToList<ProductInfoDescription>();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Loads every info record with AsNoTracking, so the returned entities are not tracked
            /// even though the default context is a tracking one.
            /// </summary>
            public static List<ProductInfo> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductInfo.Select(p => p).AsNoTracking().ToList();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Answers from the Products table's WebInfoPresent flag, not from ProductInfo rows. A
            /// product that has an info row but whose flag is unset therefore reports false.
            /// </summary>
            public static bool Exists(int SKU, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.Products.Where(p => p.SKU == SKU && p.WebInfoPresent == true).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            #endregion

            /// <summary>
            /// Maps an info id to its SKU. The lookup result is dereferenced, so the id must exist.
            /// </summary>
            public static int ProductSKU(int productInfoId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductInfo.Where(pi => pi.ProductInfoId == productInfoId).FirstOrDefault().SKU;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Adds the record and returns ProductInfoId as read after SaveChanges.
            /// </summary>
            public static int Add(ProductInfo ProductInfo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();


                    ctx.AddToProductInfo(ProductInfo);
                    ctx.SaveChanges();
                    return ProductInfo.ProductInfoId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            public static void Update(ProductInfo ProductInfo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.UpdateObject(ProductInfo);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            #region Images

            public static class Images
            {
                #region Utility Routines

                /// <summary>
                /// Image as exchanged with the server in JSON: its name, raw bytes, optional size
                /// and optional sort position.
                /// </summary>
                public class RawImage
                {
                    public string Name { get; set; }
                    public byte[] Bytes { get; set; }
                    public int? ImageSizeBytes { get; set; }
                    public int? SortOrder { get; set; }
                }

                /// <summary>
                /// Calls the Products_GetImages service operation with the info id and the
                /// requested width and height. The server answers with a single compressed string,
                /// which StringCompressor decompresses before it is deserialised from JSON into the
                /// image list. CopyOld calls this with width and height 0.
                /// </summary>
                public static List<RawImage> GetImages(int productInfoId, int width, int height, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
               
                        var jsonResult = ctx.Execute<string>(new Uri($"Products_GetImages?productInfoId={productInfoId}&width={width}&height={height}", UriKind.Relative)).SingleOrDefault();
                        var decompressedString = new classes.Compression.StringCompressor().DecompressString(jsonResult); 
                        var result = Helpers.DeserialiseFromJson<List<RawImage>>(decompressedString);
                        return result;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Escapes the name for the URL and quotes it as a string literal, then
                /// deserialises the single returned string into a RawImage with
                /// Helpers.Deserialise. Unlike GetImages, the reply is not decompressed first.
                /// </summary>
                public static RawImage GetImageByName(string name, int width, int height, PelviriaEntities ctx = null)
                {
                    try
                    {

                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        name = Helpers.EscapeSpecialCharactersUrl(name);
                        var result = Helpers.Deserialise(ctx.Execute<string>(new Uri($"Products_GetImageByName?name='{name}'&width={width}&height={height}", UriKind.Relative)).SingleOrDefault(), typeof(RawImage));
                        return (RawImage)result;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                public static void UpdateImage(RawImage image, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        ctx.UpdateObject(image);
                        ctx.SaveChanges();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Adds a ProductInfoImage row and saves at once.
                /// </summary>
                public static void Add(ProductInfoImage image, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        ctx.AddToProductInfoImages(image);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Package sent by SaveImages: the target SKU, the info id and the images,
                /// serialised together as one JSON document.
                /// </summary>
                public class SavedImages
                {
                    public int SKU { get; set; }
                    public int ProductInfoId { get; set; }
                    public List<RawImage> Images { get; set; }
                }

                /// <summary>
                /// Serialises the package to JSON, compresses it and stores it with Blobs.Add. Only
                /// the resulting blob id is passed to Products_SaveImages, so the image bytes
                /// travel in the blob, not in the request URL. The compression here matches the
                /// decompression GetImages applies to the server's reply.
                /// </summary>
                public static void SaveImages(List<RawImage> images, int sku, int productInfoId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        SavedImages savedImages = new Products.Info.Images.SavedImages();
                        savedImages.SKU = sku;
                        savedImages.ProductInfoId = productInfoId;
                        savedImages.Images = images;

                        string serialisedImages = Helpers.SerialiseToJson(savedImages);
                        var compressedData = new classes.Compression.StringCompressor().CompressString(serialisedImages);

                        int blobId = Blobs.Add(compressedData);
                        ctx.Execute<string>(new Uri($"Products_SaveImages?blobId={blobId}", UriKind.Relative));

                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }

                }

                /// <summary>
                /// Triggers the Products_DumpToDisk service operation; no result is read back.
                /// </summary>
                public static void DumpImagesToDisk(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        ctx.Execute<bool>(new Uri($"Products_DumpToDisk", UriKind.Relative));
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }


                }


                /// <summary>
                /// Reads the first run of letters in the lower-cased name as a base 26 number, with
                /// the last letter least significant. Letters are pushed on a stack so they pop
                /// from the right. For example, 12b gives 2, 12aa gives 1 + 1·26 = 27, and 12za
                /// gives 1 + 26·26 = 677.
                /// </summary>
                public static int GetImageSequenceNumberFromName(string imageName)
                {
                    Regex rgx = new Regex("([a-zA-Z])+");
                    Match match = rgx.Match(imageName.ToLower());

                    Stack<char> characterStack = new Stack<char>();
                    foreach (char character in match.Value)
                        characterStack.Push(character);

                    int pow = 0;
                    int sequenceNumber = 0;

                    while (characterStack.Count > 0)
                    {
                        // Subtracting 96 maps 'a' (97) to 1 and 'z' (122) to 26.
                        int currentNumber = characterStack.Pop() - 96;
                        sequenceNumber += currentNumber * (int)Math.Pow(26, pow);
                        pow++;
                    }

                    return sequenceNumber;
                }

                /// <summary>
                /// Inverse of GetImageSequenceNumberFromName: writes sequenceNumber as letters
                /// after the first digit run of imageName, working from the 26³ place down. Leading
                /// zero places are skipped. For example, 12b with 3 gives 12c, and with 28 it gives
                /// 12ab, which reads back as 2 + 26 = 28.
                /// </summary>
                public static string GetImageNameFromSequenceNumber(string imageName, int sequenceNumber)
                {
                    Regex rgx = new Regex("([0-9])+");
                    Match match = rgx.Match(imageName.ToLower());

                    bool df = false;
                    // There is no zero letter, so for an exact multiple of 26 the number is
                    // lowered by one here and the last letter is raised by one at the end. For 52,
                    // the value 51 gives a and then y, and the final step turns ay into az, which
                    // reads back as 26 + 26 = 52.
                    if (sequenceNumber % 26 == 0)
                    {
                        df = true;
                        sequenceNumber--;
                    }

                    int i = 3;
                    string result = string.Empty;

                    for (int maxPow = i; maxPow >= 0; maxPow--)
                    {
                        int currentDivisor = (int)Math.Pow(26, maxPow);
                        int firstNumber = (int)(sequenceNumber / currentDivisor);

                        // Writing starts at the first non-zero place. After that, every lower
                        // place is written, even when its quotient is zero.
                        if (firstNumber != 0 || !string.IsNullOrWhiteSpace(result))
                        {
                            // A zero quotient after a letter is handled by borrowing: a '0' is
                            // appended, each letter's value times 26 is written one place to its
                            // right, and the first character is dropped. For 677, the 26² place
                            // gives a with 1 left over; the 26 place gives 0, so a0 becomes z; the
                            // units place adds a, giving za, which reads back as 26·26 + 1 = 677.
                            // The remainder is not reduced in this branch.
                            if (firstNumber == 0)
                            {
                                result = result + '0';
                                StringBuilder str = new StringBuilder(result);

                                for (int count = result.Length - 1; count > 0; count--)
                                {
                                    int currentLetterValue = str[count - 1] - 96;
                                    currentLetterValue = currentLetterValue * (int)Math.Pow(26, result.Length - count) / (int)Math.Pow(26, result.Length - count - 1);
                                    str[count] = (char)(currentLetterValue + 96);
                                }

                                result = str.ToString().Substring(1);

                            }
                            else
                            {
                                result = result + (char)(firstNumber + 96);
                                sequenceNumber = sequenceNumber - (firstNumber * (int)Math.Pow(26, maxPow));
                            }
                        }
                    }

                    if (df)
                    {
                        StringBuilder resultSb = new StringBuilder(result);
                        resultSb[resultSb.Length - 1] = (char)(resultSb[resultSb.Length - 1] + 1);
                        result = resultSb.ToString();
                    }

                    return match.Value + result;

                }

                /// <summary>
                /// Returns the name that follows the highest existing image name with imageName's
                /// digit prefix. For prefix 12 with images 12a, 12b and 12aa, string order would
                /// put 12aa before 12b, so each name is given its numeric value (1, 2 and 27) and
                /// sorted by that. The highest, 12aa, leads to 12ab. With no images for the prefix,
                /// the answer is the prefix followed by a.
                /// </summary>
                public static string GetNextImageName(string imageName, PelviriaEntities ctx = null)
                {
                    int sequenceNumber;

                    try
                    {

                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        Regex rgx = new Regex("([0-9])+");
                        Match match = rgx.Match(imageName.ToLower());

                        // StartsWith runs in the query; then the in-memory filter keeps only names
                        // whose first digit run equals the prefix exactly, so prefix 12 drops
                        // 123a.
                        List<ProductInfoImage> image = (from pi in ctx.ProductInfoImages where pi.ImageName.StartsWith(match.Value) orderby pi.ImageName select pi).ToList<ProductInfoImage>()
                            .Where(pi => rgx.Match(pi.ImageName.ToLower()).Value == match.Value).ToList();
                        if (image.Count() < 1)
                            return match.Value + "a";

                        // SortOrder is set on the loaded entities only so they can be sorted; this
                        // method saves nothing.
                        foreach (ProductInfoImage productInfoImage in image)
                            productInfoImage.SortOrder = GetImageSequenceNumberFromName(productInfoImage.ImageName);

                        image = image.OrderBy(x => x.SortOrder).ToList();

                        string productName = image[image.Count() - 1].ImageName;

                        sequenceNumber = GetImageSequenceNumberFromName(productName);
                        return GetImageNameFromSequenceNumber(productName, sequenceNumber + 1);

                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                #endregion
            }

            #endregion

        }
    }
}

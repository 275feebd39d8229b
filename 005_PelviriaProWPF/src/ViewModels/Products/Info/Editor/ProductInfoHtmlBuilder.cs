/*
 * Strips styling from product description HTML with regular expressions, in a fixed order: style
 * blocks and style attributes, then class attributes, then span tags, then align and valign
 * attributes.
 */
using System.Text.RegularExpressions;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public class ProductInfoHtmlBuilder : IProductInfoHtmlBuilder
    {
        public string CleanHtml(string html)
        {
            // Null passes through as null instead of reaching the string calls below, which would
            // throw.
            if (html == null) return null;

            var input = StripStyle(html);

            input = StripClassTags(input);
            input = StripSpanTags(input);
            input = StripAlignStyles(input);


            return input;
        }

        public string StripStyle(string html)
        {
            const string styleTagPattern = "(<style(\\s[^>]*)?>).*?(<\\/style>)";
            // Line breaks are removed first because "." does not match a newline; the lazy match
            // then removes each style block up to its own closing tag.
            var output = Regex.Replace(html.Replace("\n", ""), styleTagPattern, string.Empty);

            // Needs whitespace before the attribute name and a double-quoted value, so <p
            // style="color:red">x</p> becomes <p>x</p>.
            const string inlineStylePattern = "(\\sstyle\\s*=)[^\"]*\"[^\"]*\"";
            return Regex.Replace(output, inlineStylePattern, string.Empty);
        }

        public string StripClassTags(string html)
        {
            const string pattern = "(\\sclass\\s*=\\s*)\"[^\"]*\"";
            return Regex.Replace(html, pattern, string.Empty);
        }
        public string StripSpanTags(string html)
        {
            // Only the tags are removed and the text inside stays, so <span class="a">Hi</span>
            // becomes Hi. A tag such as <spanx> is not matched, because anything after "span" must
            // start with a space.
            const string openTagPattern = "<\\s*span(?: [^>]*)?>";
            const string closeTagPattern = "<\\s*/\\s*span\\s*>";

            return Regex.Replace(Regex.Replace(html, openTagPattern, string.Empty), closeTagPattern, string.Empty);

        }

        public string StripAlignStyles(string html)
        {
            const string alignPattern = "(\\salign\\s*=\\s*)\"[^\"]*\"";
            var output = Regex.Replace(html, alignPattern, string.Empty);

            // Needed in addition to the align pattern, which requires whitespace right before
            // "align" and so does not match the one inside "valign".
            const string vAlignPattern = "(\\svalign\\s*=\\s*)\"[^\"]*\"";
            return Regex.Replace(output, vAlignPattern, string.Empty);
        }

    }
}

/*
 * Builds a complete HTML page for one knowledgebase article by appending fixed markup to a string.
 * The page has an embedded style sheet and the article title in the head. Its body is a bordered
 * outer table with two rows: a blue header block holding the title, keywords, author and dates,
 * and a second row holding the article's own HTML content.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase
{
    public class KnowledgebaseHtmlArticleFormatter : IKnowledgebaseHtmlArticleFormatter
    {
        /// <summary>
        /// The article must be non-null, and its Content must be non-null because Replace is called
        /// on it.
        /// </summary>
        public string FormatArticle(IXTETOR.db.KnowledgebaseArticle article)
        {
            string result = string.Empty;

            result = result + "<HTML>";
            result = result + "<HEAD>";
            result = result + "<style type='text/css'>";
            result = result + "p {font-family: Arial, Helvetica, sans-serif;font-size: x-small;}";
            result = result + "h1 {font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FF3300;}";
            result = result + ".HeaderTable {border-style: solid;border-width: 0px;background-color: #0000FF;text-align: center;width: 100%;}";
            result = result + ".Title {text-align: center;font-family: Arial, Helvetica, sans-serif;font-size: small;font-weight: bold;color: #FFFFFF;}";
            result = result + ".LeftCells {width: 50%;text-align: left;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}";
            result = result + ".RightCells {width: 50%;text-align:right;font-family: Arial, Helvetica, sans-serif;font-size: x-small;color: #FFFFFF;}";
            result = result + "</style>";
            // The title is written twice: once here for the page title and once in the header's
            // Title cell.
            result = result + "<TITLE>" + article.Title + "</TITLE>";
            result = result + "</HEAD>";
            result = result + "<BODY>";
            result = result + "<table border=5 cellpadding=5 cellspacing=0 width=100% bordercolor=#000000>";
            result = result + "<TR>";
            result = result + "<TD  bgcolor=#0000FF>";
            result = result + "<table class='HeaderTable'>";
            result = result + "<tr>";
            result = result + "<td class='Title'>" + article.Title + "</td>";
            result = result + "</tr>";
            result = result + "</table>";
            result = result + "<table class='HeaderTable'>";
            result = result + "<tr>";
            result = result + "<td class='LeftCells'>Keywords:" + article.Keywords + "</td>";
            result = result + "<td class='RightCells'>Created By:" + article.CreatedBy + "</td>";
            result = result + "</tr>";
            result = result + "<tr>";
            result = result + "<td class='LeftCells'>Created On:" + article.DateCreated.ToString() + "</td>";

            // When there is no modification date, the right cell is still written with a
            // non-breaking space, so the second header row always has two cells.
            if (article.DateLastModified.HasValue)
            {
                // ToString on the nullable date gives the underlying value's text in the current
                // culture's format.
                result = result + "<td class='RightCells'>Last Updated:" + article.DateLastModified.ToString() + "</td>";
            }
            else
            {
                result = result + "<td class='RightCells'>&nbsp;</td>";
            }

            result = result + "</tr>";
            result = result + "</table>";
            result = result + "</TD>";
            result = result + "</TR>";
            result = result + "<TR>";
            result = result + "<TD>";
            // Only literal U+00A0 characters in the content become ordinary spaces. The entity
            // text "&nbsp;" is not that character, so it passes through unchanged.
            var htmlBody = article.Content.Replace('\u00A0', ' ');
            result = result + htmlBody;
            result = result + "</TD>";
            result = result + "</TR>";
            result = result + "</TABLE>";
            result = result + "</BODY></HTML>";

            return result;
        }
    }
}

/*
 * Turns a database KnowledgebaseArticle into a formatted string.
 */
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase
{
    public interface IKnowledgebaseHtmlArticleFormatter
    {
        string FormatArticle(KnowledgebaseArticle article);
    }
}

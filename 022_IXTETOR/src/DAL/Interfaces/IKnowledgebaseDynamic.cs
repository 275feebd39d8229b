/*
 * Contract for knowledge base categories and articles; ListArticles returns
 * Knowledgebase.Articles.ArticleTitle items, and its two searches default to empty strings.
 */
using IXTETOR.db;
using System.Collections.Generic;

using static IXTETOR.Knowledgebase.Articles;


namespace IXTETOR.DAL.Interfaces
{
    public interface IKnowledgebaseDynamic
    {
        List<KnowledgebaseCategory> ListCategories();
        List<ArticleTitle> ListArticles(int categoryId, string titleSearch = "", string keywordSearch = "" );
        KnowledgebaseArticle Article(int articleId);
        void DeleteArticle(int articleId);

        KnowledgebaseCategory GetCategory(int categoryId);
        void DeleteCategory(int categoryId);
    }
}

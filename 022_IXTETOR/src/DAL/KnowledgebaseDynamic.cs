/*
 * Reads and deletes knowledgebase categories and articles through the shared context inherited
 * from DalBase. Each read runs one LINQ query and returns the entities, or lightweight
 * ArticleTitle rows for article lists. Each delete first turns on change tracking, loads the
 * entity, marks it deleted and saves in the same call. Most methods wrap errors in
 * Exceptions.TranslatedException; DeleteCategory lets them through as they are.
 */
using System;
using IXTETOR.db;
using System.Collections.Generic;
using System.Linq;
using Pelviria.Shared;
using static IXTETOR.Knowledgebase.Articles;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using Unity;
   
 
namespace IXTETOR.DAL
{
    public class KnowledgebaseDynamic : DalBase, IKnowledgebaseDynamic
    {
        /// <summary>
        /// Unity builds the class through this parameterless constructor, so the context comes from
        /// DalBase's own setup.
        /// </summary>
        [InjectionConstructor]
        public KnowledgebaseDynamic()
        { }

        /// <summary>
        /// The supplied context is passed to the base constructor so operations use it.
        /// </summary>
        public KnowledgebaseDynamic(PelviriaEntities ctx) 
            : base(ctx)
        {
        }

        #region Methods

        #region Categories
        public List<KnowledgebaseCategory> ListCategories()
        {
            try
            {
                // Categories come back sorted by Description, not by id.
                return Ctx.KnowledgebaseCategories.OrderBy(c => c.Description).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public KnowledgebaseCategory GetCategory(int categoryId)
        {
            try
            {
                // Returns null when no category has the id; with several matches, the first one is
                // returned.
                return Ctx.KnowledgebaseCategories.Where(c => c.CategoryId == categoryId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteCategory(int categoryId)
        {
            // Tracking is switched on before the query so the loaded entity can be marked for
            // deletion and saved. This method has no try/catch, so errors reach the caller
            // untranslated.
            EnableChangeTracking();
            var category = (from k in Ctx.KnowledgebaseCategories
                            where k.CategoryId == categoryId
                            select k).SingleOrDefault();
            Ctx.DeleteObject(category);
            Ctx.SaveChanges();
        }
        #endregion

        #region Articles

        #region ListArticles
        /// <summary>
        /// The optional search strings default to empty, which turns each filter off.
        /// </summary>
        public List<ArticleTitle> ListArticles(int categoryId, string titleSearch = "", string keywordSearch = "")
        {
            var list = new List<ArticleTitle>();
            try
            {
                // A row matches when either non-empty search term is found. When both terms are
                // empty, every article in the category is returned.
                var hasTitle = !string.IsNullOrEmpty(titleSearch);
                // Example: with titleSearch "pump" and an empty keywordSearch, only articles in
                // the category whose Title contains "pump" are returned; with both terms set,
                // matching either one is enough.
                var hasKeyword = !string.IsNullOrEmpty(keywordSearch);
                list = (from a in Ctx.KnowledgebaseArticles
                        where a.CategoryId == categoryId
                        && ((!hasTitle && !hasKeyword)
                            || (hasTitle && a.Title.Contains(titleSearch))
                            || (hasKeyword && a.Keywords.Contains(keywordSearch)))
                        orderby a.Title
                        select new ArticleTitle
                        {
                            // Only the id and the title are projected, so article bodies are not
                            // loaded for the list.
                            Id = a.ArticleId,
                            Title = a.Title
                        }).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
            // The list is empty when the category has no matching articles.
            return list;
        }
        #endregion

        #region Get Article
        public KnowledgebaseArticle Article(int articleId)
        {
            try
            {
                // SingleOrDefault gives null when the id is absent and throws when more than one
                // row matches; that exception is translated like any other.
                return Ctx.KnowledgebaseArticles.Where(kba => kba.ArticleId == articleId).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteArticle(int articleId)
        {
            try
            {
                // The article is loaded under change tracking, then deleted and saved in a single
                // call.
                EnableChangeTracking();
                var article = (from kba in Ctx.KnowledgebaseArticles
                               where kba.ArticleId == articleId
                               select kba).SingleOrDefault();
                Ctx.DeleteObject(article);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }        
        }
        #endregion

        #endregion


        #endregion


    }
}

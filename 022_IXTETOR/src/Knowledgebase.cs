/*
 * Data-access helpers for the knowledge base. Categories can be listed by description, added,
 * renamed, fetched and deleted; articles can be fetched, added, updated, deleted, and listed
 * within a category by title or keyword search. Every method takes an optional PelviriaEntities
 * context and opens a new tracked one through RenvaTraConnector when it is null. It then runs one
 * query, or one change followed by SaveChanges, and rethrows any exception as the result of
 * Exceptions.TranslatedException. Lookups by id use SingleOrDefault, so a missing id gives null
 * and a duplicate id throws.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;


namespace IXTETOR
{
    public static class Knowledgebase
    {
        #region Categories

        public static class Categories
        {
            /// <summary>
            /// Returns all categories sorted by Description.
            /// </summary>
            public static List<KnowledgebaseCategory> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    return ctx.KnowledgebaseCategories
                        .OrderBy(kbc => kbc.Description)
                        .ToList();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Builds a category with only its description set, saves it and returns the CategoryId
            /// read after the save.
            /// </summary>
            public static int Add(string Description, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    var cat = new KnowledgebaseCategory();

                    cat.Description = Description;

                    ctx.AddToKnowledgebaseCategories(cat);
                    ctx.SaveChanges();

                    return cat.CategoryId;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Loads the category by id and overwrites its description. If no category has that id,
            /// SingleOrDefault yields null, assigning Description throws a NullReferenceException,
            /// and the catch translates it.
            /// </summary>
            public static void Update(int CategoryId, string CategoryDescription, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    var cat = ctx.KnowledgebaseCategories
                        .Where(kbc => kbc.CategoryId == CategoryId)
                        .SingleOrDefault();

                    cat.Description = CategoryDescription;

                    // The category was loaded through this ctx, so UpdateObject marks a tracked
                    // object and SaveChanges sends the new description.
                    ctx.UpdateObject(cat);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Deletes by id after loading the category through the same ctx, because DeleteObject
            /// needs an object that this context tracks.
            /// </summary>
            public static void Delete(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    var cat = ctx.KnowledgebaseCategories
                        .Where(kbc => kbc.CategoryId == CategoryId)
                        .SingleOrDefault();

                    ctx.DeleteObject(cat);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the category with that id, or null when there is none.
            /// </summary>
            public static KnowledgebaseCategory Category(int categoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    return ctx.KnowledgebaseCategories
                        .Where(c => c.CategoryId == categoryId)
                        .SingleOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

        }

        #endregion

        #region Articles

        public static class Articles
        {
            /// <summary>
            /// Returns the article with that id, or null when there is none.
            /// </summary>
            public static KnowledgebaseArticle Article(int ArticleId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    return ctx.KnowledgebaseArticles
                        .Where(kba => kba.ArticleId == ArticleId)
                        .SingleOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Saves changes to an article. UpdateObject acts on objects the given context tracks,
            /// so an article loaded through a different context needs that context passed in.
            /// </summary>
            public static void Update(KnowledgebaseArticle Article, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    ctx.UpdateObject(Article);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Id and title pair returned by List, so a listing carries only these two values
            /// instead of whole articles.
            /// </summary>
            public class ArticleTitle
            {
                public int Id { get; set; }
                public string Title { get; set; }
            }

            /// <summary>
            /// Lists a category's articles sorted by title, filtered by whichever search text is
            /// supplied.
            /// </summary>
            public static List<ArticleTitle> List(int CategoryId, string TitleSearch = "", string KeywordSearch = "", PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    IQueryable<KnowledgebaseArticle> query = ctx.KnowledgebaseArticles;

                    if (!string.IsNullOrEmpty(TitleSearch) && string.IsNullOrEmpty(KeywordSearch))
                    {
                        // Title only: for example, TitleSearch "printer" with no keyword returns
                        // the category's articles whose title contains "printer".
                        query = query.Where(kba => kba.CategoryId == CategoryId && kba.Title.Contains(TitleSearch));
                    }
                    else if (string.IsNullOrEmpty(TitleSearch) && !string.IsNullOrEmpty(KeywordSearch))
                    {
                        // Keyword only: just the Keywords column is searched.
                        query = query.Where(kba => kba.CategoryId == CategoryId && kba.Keywords.Contains(KeywordSearch));
                    }
                    else
                    {
                        // Reached when both texts are set or both are empty. With both set, for
                        // example "printer" and "toner", an article matches if its title contains
                        // "printer" or its keywords contain "toner". With both empty, a substring
                        // test against the empty string matches any non-null text, so the
                        // category's articles come back without a text filter.
                        query = query.Where(kba => kba.CategoryId == CategoryId && (kba.Title.Contains(TitleSearch) || kba.Keywords.Contains(KeywordSearch)));
                    }

                    // Sorting and the projection into ArticleTitle are part of the query, so only
                    // the id and title are read.
                    return query
                        .OrderBy(kba => kba.Title)
                        .Select(kba => new ArticleTitle() { Id = kba.ArticleId, Title = kba.Title }).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Inserts the article and saves it; unlike Categories.Add, it returns no id.
            /// </summary>
            public static void Add(KnowledgebaseArticle Article, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    ctx.AddToKnowledgebaseArticles(Article);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Loads the article by id through the same ctx and deletes it, so DeleteObject
            /// receives an object that this context tracks; an id with no article passes null to
            /// DeleteObject.
            /// </summary>
            public static void Delete(int ArticleId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    var art = ctx.KnowledgebaseArticles.Where(kba => kba.ArticleId == ArticleId).SingleOrDefault();

                    ctx.DeleteObject(art);
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
        }

        #endregion
    }
}

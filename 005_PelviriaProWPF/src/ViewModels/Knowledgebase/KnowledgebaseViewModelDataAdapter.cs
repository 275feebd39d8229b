/*
 * Builds and patches the knowledgebase tree held by KnowledgebaseViewModel from the knowledgebase
 * data store, and formats article HTML for the reading pane. LoadFilteredData rebuilds the whole
 * tree and wires each category's selection events to the view model. The other public methods
 * apply one change to the store or to the loaded tree in place. New categories and articles go in
 * at the index they would take if their collection were sorted by Text.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase
{
    public class KnowledgebaseViewModelDataAdapter : IKnowledgebaseViewModelDataAdapter<KnowledgebaseViewModel>
    {
        /// <summary>
        /// The cancellation token is not consulted; loading runs to completion.
        /// </summary>
        public void LoadDataFromModel(KnowledgebaseViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);

        /// <summary>
        /// Shown when a search finds nothing. SelectAnArticle is shown after an unfiltered load
        /// that found articles.
        /// </summary>
        private const string NoArticlesFound =
            "<b><span style='font-family: Arial, Helvetica, sans-serif; color:#666;'>No articles found</span></b>";

        private const string SelectAnArticle =
            "<b><span style='font-family: Arial, Helvetica, sans-serif; color:#666;'>Select an article...</span></b>";

        private readonly IXTETOR.DAL.Interfaces.IKnowledgebaseDynamic _knowledgebaseDynamic;
        private readonly IKnowledgebaseHtmlArticleFormatter _knowledgebaseHtmlArticleFormatter;

        public KnowledgebaseViewModelDataAdapter(
            IXTETOR.DAL.Interfaces.IKnowledgebaseDynamic knowledgebaseDynamic,
            IKnowledgebaseHtmlArticleFormatter knowledgebaseHtmlArticleFormatter)
        {
            _knowledgebaseDynamic = knowledgebaseDynamic;
            _knowledgebaseHtmlArticleFormatter = knowledgebaseHtmlArticleFormatter;
        }

        public void LoadDataFromModel(KnowledgebaseViewModel viewModel)
        {
            LoadFilteredData(string.Empty, viewModel);
        }

        public void SaveDataToModel(KnowledgebaseViewModel viewModel)
        {
        }

        public void LoadLookupData(KnowledgebaseViewModel viewModel)
        {
        }

        public void LoadRecordData(KnowledgebaseViewModel viewModel)
        {
        }

        /// <summary>
        /// Fetches the article by id from the store and returns the formatter's HTML for it.
        /// </summary>
        public string GetArticleHtml(int articleId)
        {
            return _knowledgebaseHtmlArticleFormatter.FormatArticle(_knowledgebaseDynamic.Article(articleId));
        }

        /// <summary>
        /// Rebuilds the tree from scratch. A fresh collection is assigned first, so bindings switch
        /// to it, and categories are added in the order the store lists them.
        /// </summary>
        public void LoadFilteredData(string filter, KnowledgebaseViewModel viewModel)
        {
            viewModel.CategoryNodes = new ObservableCollection<KnowledgebaseViewModel.CategoryNode>();
            var categories = _knowledgebaseDynamic.ListCategories();
            var anyArticlesPresent = false;
            foreach (var category in categories)
            {
                // The same filter string is passed for two parameters of the store query.
                var rawArticles = _knowledgebaseDynamic.ListArticles(category.CategoryId, filter, filter);
                var articleNodes = new ObservableCollection<KnowledgebaseViewModel.ArticleNode>();
                foreach (var rawArticle in rawArticles)
                {
                    articleNodes.Add(new KnowledgebaseViewModel.ArticleNode
                    {
                        Id = rawArticle.Id,
                        Text = rawArticle.Title
                    });
                }

                // With a filter, categories without a match are left out; without one, every
                // category appears, including empty ones.
                if (filter == string.Empty || articleNodes.Any())
                {
                    var categoryNode = new KnowledgebaseViewModel.CategoryNode
                    {
                        Id = category.CategoryId,
                        Text = category.Description,
                        ArticleNodes = articleNodes
                    };
                    // From here on, selecting this category or any of its articles calls back into
                    // the view model.
                    categoryNode.OnCategorySelected += viewModel.CategorySelected;
                    categoryNode.OnArticleSelected += viewModel.ArticleSelected;
                    viewModel.CategoryNodes.Add(categoryNode);
                }

                if (articleNodes.Any())
                {
                    anyArticlesPresent = true;
                }
            }

            // The reading pane follows four cases. A filter with no matches gives NoArticlesFound,
            // and no filter with articles gives SelectAnArticle. A filter with matches, or no
            // filter and no articles, leaves ArticleHtml unchanged.
            viewModel.ArticlesPresent = anyArticlesPresent;
            if (!anyArticlesPresent && filter != string.Empty)
            {
                viewModel.ArticleHtml = NoArticlesFound;
            }

            if (anyArticlesPresent && filter == string.Empty)
            {
                viewModel.ArticleHtml = SelectAnArticle;
            }
        }

        /// <summary>
        /// Deletes from the store first, then removes the node from the first category holding this
        /// very instance. ArticleNode does not override Equals, so the match is by reference.
        /// </summary>
        public void DeleteArticle(KnowledgebaseViewModel.ArticleNode article, KnowledgebaseViewModel viewModel)
        {
            _knowledgebaseDynamic.DeleteArticle(article.Id);
            var category = viewModel.CategoryNodes.FirstOrDefault(x => x.ArticleNodes?.Contains(article) ?? false);
            category?.ArticleNodes.Remove(article);
        }

        /// <summary>
        /// Renames the first node with this id, then shows the refreshed article's HTML whether or
        /// not it is the selected article. If no loaded category holds the id, as under a filter
        /// that hides it, the tree and pane stay as they are.
        /// </summary>
        public void RefreshArticle(int articleId, KnowledgebaseViewModel viewModel)
        {
            var article = _knowledgebaseDynamic.Article(articleId);
            foreach (var category in viewModel.CategoryNodes)
            {
                if (!(category.ArticleNodes?.Any(x => x.Id == articleId) ?? false)) continue;
                var articleNode = category.ArticleNodes.FirstOrDefault(x => x.Id == articleId);
                if (articleNode != null)
                    articleNode.Text = article.Title;
                viewModel.ArticleHtml = _knowledgebaseHtmlArticleFormatter.FormatArticle(article);
                return;
            }
        }

        public void AddArticle(int articleId, KnowledgebaseViewModel viewModel)
        {
            var article = _knowledgebaseDynamic.Article(articleId);
            // Under a filter that hides the article's category, category is null and the tree is
            // left as it is.
            var category = viewModel.CategoryNodes.FirstOrDefault(x => x.Id == article.CategoryId);
            if (category == null)
            {
                return;
            }

            // Categories added through AddCategory start with no collection, so one is created
            // before inserting.
            if (category.ArticleNodes == null)
            {
                category.ArticleNodes = new ObservableCollection<KnowledgebaseViewModel.ArticleNode>();
            }

            var articleNode = new KnowledgebaseViewModel.ArticleNode
            {
                Text = article.Title,
                Id = article.ArticleId
            };
            // Needed because the ArticleNodes setter subscribes only the nodes present when the
            // collection is assigned.
            articleNode.OnArticleSelected += category.ArticleSelected;
            // Order matters here. The node must be in the tree before GetParentCategoryNode can
            // find its category, and it must be subscribed before IsSelected is set, so that
            // selecting it reaches the view model and loads its HTML.
            InsertArticleAlphabetically(articleNode, category);
            GetParentCategoryNode(articleNode, viewModel).IsExpanded = true;
            articleNode.IsSelected = true;
        }

        /// <summary>
        /// Renames the category node if it is loaded; if it is not, only the store read happens.
        /// </summary>
        public void RefreshCategory(int categoryId, KnowledgebaseViewModel knowledgebaseViewModel)
        {
            var category = _knowledgebaseDynamic.GetCategory(categoryId);
            var categoryNode = knowledgebaseViewModel.CategoryNodes.FirstOrDefault(x => x.Id == categoryId);
            if (categoryNode != null)
                categoryNode.Text = category.Description;
        }

        /// <summary>
        /// The new node has a null ArticleNodes collection, and it is added even while a search
        /// filter is active.
        /// </summary>
        public void AddCategory(int categoryId, KnowledgebaseViewModel knowledgebaseViewModel)
        {
            var category = _knowledgebaseDynamic.GetCategory(categoryId);
            var categoryNode =
                new KnowledgebaseViewModel.CategoryNode {Id = categoryId, Text = category.Description};
            categoryNode.OnCategorySelected += knowledgebaseViewModel.CategorySelected;
            categoryNode.OnArticleSelected += knowledgebaseViewModel.ArticleSelected;
            InsertCategoryAlphabetically(categoryNode, knowledgebaseViewModel);
        }

        /// <summary>
        /// Deletes from the store, then removes the node. If no node has that id, Remove receives
        /// null and the collection is unchanged.
        /// </summary>
        public void DeleteCategory(int selectedCategoryId, KnowledgebaseViewModel knowledgebaseViewModel)
        {
            _knowledgebaseDynamic.DeleteCategory(selectedCategoryId);
            var categoryNode =
                knowledgebaseViewModel.CategoryNodes.FirstOrDefault(x => x.Id == selectedCategoryId);
            knowledgebaseViewModel.CategoryNodes.Remove(categoryNode);
        }

        /// <summary>
        /// Finds the index by sorting a copy that includes the new node. For example, with Billing
        /// and Setup loaded, a new Returns sorts to position 1 and is inserted between them.
        /// OrderBy is stable and the new node is appended last, so it lands after any node with the
        /// same Text. The index matches a sorted position only if the collection is already in Text
        /// order.
        /// </summary>
        private void InsertCategoryAlphabetically(KnowledgebaseViewModel.CategoryNode categoryNode,
            KnowledgebaseViewModel knowledgebaseViewModel)
        {
            var sortCategories = knowledgebaseViewModel.CategoryNodes.ToList();
            sortCategories.Add(categoryNode);
            var index = sortCategories.OrderBy(x => x.Text).ToList().IndexOf(categoryNode);
            knowledgebaseViewModel.CategoryNodes.Insert(index, categoryNode);
        }

        /// <summary>
        /// Works the same way as InsertCategoryAlphabetically, with an empty collection giving
        /// index 0. AddArticle makes sure ArticleNodes is not null before calling.
        /// </summary>
        private void InsertArticleAlphabetically(KnowledgebaseViewModel.ArticleNode articleNode,
            KnowledgebaseViewModel.CategoryNode categoryNode)
        {
            var index = 0;
            if (categoryNode.ArticleNodes?.Any() ?? false)
            {
                var sortArticles = categoryNode.ArticleNodes.ToList();
                sortArticles.Add(articleNode);
                index = sortArticles.OrderBy(x => x.Text).ToList().IndexOf(articleNode);
            }

            categoryNode?.ArticleNodes.Insert(index, articleNode);
        }

        /// <summary>
        /// Scans the categories for the collection containing this instance, and returns null when
        /// the node is not in the tree.
        /// </summary>
        public KnowledgebaseViewModel.CategoryNode GetParentCategoryNode(
            KnowledgebaseViewModel.ArticleNode articleNode, KnowledgebaseViewModel knowledgebaseViewModel)
        {
            return knowledgebaseViewModel.CategoryNodes.FirstOrDefault(x => x.ArticleNodes?.Contains(articleNode) ?? false);
        }
    }
}

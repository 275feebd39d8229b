/*
 * Extends the generic adapter with knowledgebase operations. They fetch article HTML by id; add,
 * refresh and delete articles and categories; load data filtered by text; and find the category
 * node that holds a given article node. Every call except GetArticleHtml also takes the
 * KnowledgebaseViewModel, so the adapter works on that view model's article and category nodes and
 * not on a copy it holds.
 */
namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase
{
    public interface IKnowledgebaseViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        string GetArticleHtml(int articleId);
        void DeleteArticle(KnowledgebaseViewModel.ArticleNode article, KnowledgebaseViewModel viewModel);
        void RefreshArticle(int articleId, KnowledgebaseViewModel viewModel);
        void AddArticle(int articleId, KnowledgebaseViewModel viewModel);
        void RefreshCategory(int categoryId, KnowledgebaseViewModel knowledgebaseViewModel);
        void AddCategory(int categoryId, KnowledgebaseViewModel knowledgebaseViewModel);
        void DeleteCategory(int selectedCategoryId, KnowledgebaseViewModel knowledgebaseViewModel);
        void LoadFilteredData(string filter, KnowledgebaseViewModel viewModel);
        KnowledgebaseViewModel.CategoryNode GetParentCategoryNode(KnowledgebaseViewModel.ArticleNode articleNode, KnowledgebaseViewModel knowledgebaseViewModel);
    }
}

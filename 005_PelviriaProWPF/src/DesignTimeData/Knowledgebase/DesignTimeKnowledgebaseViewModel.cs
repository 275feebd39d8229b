/*
 * Builds a fixed two-level tree for the knowledgebase view model: two categories, each holding
 * three article nodes, so the tree renders without stored data.
 */
using System.Collections.ObjectModel;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Knowledgebase;

namespace Pelviria.Pro.WPF.DesignTimeData.Knowledgebase
{
    public class DesignTimeKnowledgebaseViewModel : KnowledgebaseViewModel
    {
        public DesignTimeKnowledgebaseViewModel()
        {
            // Article ids run 1 to 6 across both categories rather than restarting at 1 in each,
            // so every article node has a distinct id; category ids 1 and 2 form a separate
            // series, so id 1 appears at both levels.
            CategoryNodes = new ObservableCollection<CategoryNode>
            {
                new CategoryNode
                {
                    Id = 1,
                    Text = "Category 1",
                    ArticleNodes = new ObservableCollection<ArticleNode>
                    {
                        new ArticleNode {Id = 1, Text = "First article"},
                        new ArticleNode {Id = 2, Text = "Second article"},
                        new ArticleNode {Id = 3, Text = "Third article"},
                    }
                },
                new CategoryNode
                {
                    Id = 2,
                    Text = "Category 2",
                    ArticleNodes = new ObservableCollection<ArticleNode>
                    {
                        new ArticleNode {Id = 4, Text = "Fourth article"},
                        new ArticleNode {Id = 5, Text = "Fifth article"},
                        new ArticleNode {Id = 6, Text = "Sixth article"},
                    }
                },
            };
        }
    }
}

using System.Linq;
using System.Windows.Forms;
using AxXStandard;
using Xunit;
using X = IXTETOR;

namespace Pelviria.Tests
{
    /// <summary>
    /// The knowledgebase article editor 005 opens (012's frmKBEdit, with the XHTML editor stand-in) saves the body it
    /// shows, through 022's calls to the ServerHost fixture's server.
    /// </summary>
    [Collection("Server")]
    public class KnowledgebaseArticleEditorTests : ServerClientTests
    {
        public KnowledgebaseArticleEditorTests(ServerHost server) : base(server)
        {
        }

        private static T Find<T>(Form form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        /// <summary>Opens the editor on the article (0: a new one), sets the body and presses OK; the body it showed.</summary>
        private static string Edit(int articleId, int categoryId, string title, string body, out int savedId)
        {
            using (var form = new Pelviria.WinForms.frmKBEdit(articleId, categoryId, new MessageBus.MessageBus()))
            {
                form.Show();
                var editor = Find<AxXHTMLEditor>(form, "AxXHTMLEditor1");
                string shown = editor.Value;
                Find<TextBox>(form, "txtTitle").Text = title;
                editor.Value = body;
                Find<Button>(form, "btnOk").PerformClick();
                savedId = form.Article.ArticleId;
                return shown;
            }
        }

        [Fact]
        public void ArticleBodyIsSavedAndEditedThroughTheEditor()
        {
            string title = "KB " + Run;
            int categoryId = X.Knowledgebase.Categories.Add(title);

            Assert.Equal("", Edit(0, categoryId, title, "<p>first</p>", out int articleId));
            Assert.Equal("<p>first</p>", X.Knowledgebase.Articles.Article(articleId).Content);

            Assert.Equal("<p>first</p>", Edit(articleId, 0, title, "<p>second</p>", out _));
            Assert.Equal("<p>second</p>", X.Knowledgebase.Articles.Article(articleId).Content);
        }
    }
}

/*
 * Drives a knowledgebase screen: a tree of categories with their articles, an HTML reading pane,
 * and commands to add, edit, delete, search and reset. The data adapter fills CategoryNodes and
 * wires each node's selection events back to ArticleSelected and CategorySelected, which track the
 * selection and load article HTML. Add and edit commands open modal edit forms from the view
 * factory and do not reload the tree themselves. Tree changes arrive as message-bus notifications,
 * which Update routes to the adapter to patch the existing nodes. BrowserBehavior pushes the
 * ArticleHtml string into a WebBrowser through an attached property.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Knowledgebase
{
    public class KnowledgebaseViewModel : ViewModelBase, IMessageBusSubscriber
    {
        /// <summary>
        /// HTML entity for a non-breaking space. The reading pane shows it after a delete, and
        /// whenever BrowserBehavior receives a null or non-string value.
        /// </summary>
        private const string BlankRecordMessage = "&nbsp;";

        private readonly IKnowledgebaseViewModelDataAdapter<KnowledgebaseViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private string _articleHtml;
        private bool _articlesPresent;
        private ObservableCollection<CategoryNode> _categoryNodes;
        /// <summary>
        /// Each command field starts null and is created on first access by its ICommand property,
        /// then reused.
        /// </summary>
        private RelayCommand _editArticleCommand;
        private RelayCommand _addArticleCommand;
        private RelayCommand _deleteArticleCommand;
        private RelayCommand _printArticleCommand;
        private RelayCommand _editCategoryCommand;
        private RelayCommand _addCategoryCommand;
        private RelayCommand _deleteCategoryCommand;
        private RelayCommand _searchCommand;
        private RelayCommand _resetSearchCommand;
        /// <summary>
        /// Starts empty rather than null, so ResetSearchCommand is disabled until a phrase is
        /// typed.
        /// </summary>
        private string _searchPhrase = string.Empty;

        public KnowledgebaseViewModel(IKnowledgebaseViewModelDataAdapter<KnowledgebaseViewModel> viewModelDataAdapter,
            IViewFactory viewFactory,
            IMessageBus messageBus,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator
        ) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            // Loading runs before the subscriptions below, so Update cannot be called on this
            // instance before CategoryNodes has been built.
            LoadDataFromModel();

            // Each message name subscribed here has a matching case in Update, and the strings
            // must match exactly.
            _messageBus.Subscribe("KnowledgebaseArticleChangedMessage", this);
            _messageBus.Subscribe("KnowledgebaseArticleAddedMessage", this);

            _messageBus.Subscribe("KnowledgebaseCategoryChangedMessage", this);
            _messageBus.Subscribe("KnowledgebaseCategoryAddedMessage", this);

            HelpButtonUrl = "https://www.helpcentre.example/Help/knowledgebase";

            SetWindowTitle();
        }

        /// <summary>
        /// Builds an instance with no adapter, view factory, bus or data; members that use those
        /// dependencies need the other constructor.
        /// </summary>
        public KnowledgebaseViewModel()
        {
        }

        /// <summary>
        /// Set from the tree through ArticleSelected and CategorySelected. While either is null,
        /// the commands gated on it are disabled.
        /// </summary>
        public ArticleNode SelectedArticle { get; set; }
        public CategoryNode SelectedCategory { get; set; }

        public string SearchPhrase
        {
            get => _searchPhrase;
            set
            {
                if (value == _searchPhrase) return;
                _searchPhrase = value;
                OnPropertyChanged();
            }
        }

        public string ArticleHtml
        {
            get => _articleHtml;
            set
            {
                if (value == _articleHtml) return;
                _articleHtml = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Set by the adapter on each load: true when any category built in that load holds at
        /// least one article node.
        /// </summary>
        public bool ArticlesPresent
        {
            get => _articlesPresent;
            set
            {
                if (value == _articlesPresent) return;
                _articlesPresent = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The adapter rebuilds CategoryNodes with an empty filter, so the full, unfiltered tree is
        /// shown.
        /// </summary>
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task SaveDataToModelAsync()
        {
            return null;
        }

        public override void SetWindowTitle()
        {
            WindowTitle = $"Knowledgebase";
        }

        /// <summary>
        /// Reached from the tree: an ArticleNode's IsSelected turning true raises its event, and
        /// its CategoryNode forwards that event here. The parent category is looked up first and
        /// made the selected category, so category commands act on the article's own category. The
        /// lookup gives null if the node is no longer in the tree. The reading pane is then filled
        /// with the article's formatted HTML, fetched by Id.
        /// </summary>
        public void ArticleSelected(ArticleNode article)
        {
            CategorySelected(_viewModelDataAdapter.GetParentCategoryNode(article, this));
            SelectedArticle = article;
            ArticleHtml = _viewModelDataAdapter.GetArticleHtml(article.Id);
        }

        /// <summary>
        /// Called by category nodes when they become selected and by ArticleSelected. It replaces
        /// the category selection but leaves SelectedArticle as it is.
        /// </summary>
        public void CategorySelected(CategoryNode categoryNode)
        {
            SelectedCategory = categoryNode;
        }

        /// <summary>
        /// Replaced as a whole on every load or search, so bindings are notified when the instance
        /// changes; the equality check is by reference.
        /// </summary>
        public ObservableCollection<CategoryNode> CategoryNodes
        {
            get => _categoryNodes;
            set
            {
                if (Equals(value, _categoryNodes)) return;
                _categoryNodes = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The second argument resolves to the bool ArticleSelected() overload, so the command is
        /// enabled only while SelectedArticle is non-null. The category commands use
        /// CategorySelected() the same way.
        /// </summary>
        public ICommand EditArticleCommand =>
            _editArticleCommand ?? (_editArticleCommand = new RelayCommand(EditArticle, ArticleSelected));

        /// <summary>
        /// Only opens the form modally. Any tree update comes later through the bus messages
        /// handled in Update.
        /// </summary>
        private void EditArticle()
        {
            ((System.Windows.Forms.Form)_viewFactory.CreateKnowledgebaseArticleEditView(articleId: SelectedArticle.Id)).ShowDialog();
        }

        /// <summary>
        /// Enabled whenever the tree has at least one category, even if none is selected.
        /// </summary>
        public ICommand AddArticleCommand =>
            _addArticleCommand ?? (_addArticleCommand = new RelayCommand(AddArticle, CategoriesPresent));

        /// <summary>
        /// Passes the selected category's Id, or 0 when no category is selected.
        /// </summary>
        private void AddArticle()
        {
            ((System.Windows.Forms.Form)_viewFactory.CreateKnowledgebaseArticleEditView(categoryId: SelectedCategory?.Id ?? 0))
                .ShowDialog();
        }

        public ICommand DeleteArticleCommand =>
            _deleteArticleCommand ?? (_deleteArticleCommand = new RelayCommand(DeleteArticle, ArticleSelected));

        /// <summary>
        /// Nothing happens unless the user confirms. The adapter deletes the article from the store
        /// and removes its node. The reading pane is then blanked so the deleted article's text no
        /// longer shows.
        /// </summary>
        private void DeleteArticle()
        {
            if (!UserNotification.AskUserConfirmation("Delete Selected Knowledgebase Article",
                "Are you sure you want to delete the selected article?")) return;
            _viewModelDataAdapter.DeleteArticle(SelectedArticle, this);
            ArticleHtml = BlankRecordMessage;
        }

        public ICommand PrintArticleCommand =>
            _printArticleCommand ?? (_printArticleCommand = new RelayCommand(PrintArticle, ArticleSelected));

        private void PrintArticle()
        {
        }

        public ICommand EditCategoryCommand =>
            _editCategoryCommand ?? (_editCategoryCommand = new RelayCommand(EditCategory, CategorySelected));

        private void EditCategory()
        {
            ((System.Windows.Forms.Form)_viewFactory.CreateKnowledgebaseCategoryEditView(categoryId: SelectedCategory.Id)).ShowDialog();
        }

        public ICommand AddCategoryCommand =>
            _addCategoryCommand ?? (_addCategoryCommand = new RelayCommand(AddCategory, () => true));

        private void AddCategory()
        {
            ((System.Windows.Forms.Form)_viewFactory.CreateKnowledgebaseCategoryEditView(0)).ShowDialog();
        }

        public ICommand DeleteCategoryCommand =>
            _deleteCategoryCommand ?? (_deleteCategoryCommand = new RelayCommand(DeleteCategory, CategorySelected));

        /// <summary>
        /// Deletion is refused with an error message while the selected category node holds
        /// articles; the check counts only article nodes loaded in the tree. Otherwise, after
        /// confirmation, the adapter deletes the category from the store and removes its node.
        /// </summary>
        private void DeleteCategory()
        {
            if (SelectedCategoryHasArticles())
            {
                UserNotification.PresentErrorMessageToUser(
                    "Delete Selected Knowledgebase Category",
                    "This category cannot be deleted as it contains articles.");
                return;
            }

            if (!UserNotification.AskUserConfirmation("Delete Selected Knowledgebase Category",
                "Are you sure you want to delete the selected category?")) return;
            _viewModelDataAdapter.DeleteCategory(SelectedCategory.Id, this);
        }


        public ICommand SearchCommand =>
            _searchCommand ?? (_searchCommand = new RelayCommand(Search, () => true));

        /// <summary>
        /// The adapter replaces CategoryNodes with only the categories that have matches, so
        /// expansion must come after the reload to reach the new nodes.
        /// </summary>
        private void Search()
        {
            _viewModelDataAdapter.LoadFilteredData(SearchPhrase, this);
            ExpandAllCategories();
        }

        private void ExpandAllCategories()
        {
            foreach (var category in CategoryNodes)
            {
                category.IsExpanded = true;
            }
        }

        public ICommand ResetSearchCommand =>
            _resetSearchCommand ?? (_resetSearchCommand = new RelayCommand(ResetSearch, () => SearchPhrase != string.Empty));

        /// <summary>
        /// The phrase is cleared first so that the reload below uses an empty filter and the full
        /// tree returns. The collapse acts on the old nodes in place; the reloaded nodes start
        /// collapsed because IsExpanded defaults to false.
        /// </summary>
        private void ResetSearch()
        {
            SearchPhrase = string.Empty;
            CollapseAllCategories();
            _viewModelDataAdapter.LoadFilteredData(SearchPhrase, this);
        }

        private void CollapseAllCategories()
        {
            foreach (var category in CategoryNodes)
            {
                category.IsExpanded = false;
            }
        }

        private bool CategoriesPresent()
        {
            return CategoryNodes.Any();
        }

        /// <summary>
        /// A category whose ArticleNodes is null, such as one added through the adapter's
        /// AddCategory, counts as having no articles.
        /// </summary>
        private bool SelectedCategoryHasArticles()
        {
            return SelectedCategory.ArticleNodes?.Any() ?? false;
        }

        private bool CategorySelected()
        {
            return SelectedCategory != null;
        }

        private bool ArticleSelected()
        {
            return SelectedArticle != null;
        }

        /// <summary>
        /// Handles bus notifications. parm must be a boxed int id, or the cast throws
        /// InvalidCastException, and unlisted messages are ignored. Each case passes the id to the
        /// adapter, which reads the record and patches the existing tree instead of rebuilding it.
        /// </summary>
        public void Update(string message, object parm)
        {
            switch (message)
            {
                case "KnowledgebaseArticleChangedMessage":
                    _viewModelDataAdapter.RefreshArticle((int) parm, this);
                    break;

                case "KnowledgebaseArticleAddedMessage":
                    _viewModelDataAdapter.AddArticle((int) parm, this);
                    break;

                case "KnowledgebaseCategoryChangedMessage":
                    _viewModelDataAdapter.RefreshCategory((int) parm, this);
                    break;

                case "KnowledgebaseCategoryAddedMessage":
                    _viewModelDataAdapter.AddCategory((int) parm, this);
                    break;
            }
        }

        /// <summary>
        /// Signatures of the selection events raised by the tree nodes and consumed by the view
        /// model's handlers.
        /// </summary>
        public delegate void ArticleSelectedHandler(ArticleNode article);

        public delegate void CategorySelectedHandler(CategoryNode category);

        /// <summary>
        /// Category node in the tree. Its own selection and its articles' selections surface as
        /// events, which the adapter wires to the view model.
        /// </summary>
        public class CategoryNode : ITreeNode, INotifyPropertyChanged
        {
            private string _text;
            private bool _isSelected;
            private ObservableCollection<ArticleNode> _articleNodes;
            private bool _isExpanded;

            public int Id { get; set; }

            public string Text
            {
                get => _text;
                set
                {
                    if (value == _text) return;
                    _text = value;
                    OnCategoryNodePropertyChanged();
                }
            }

            /// <summary>
            /// Changed by Search, ResetSearch and the adapter's AddArticle; bindings see each
            /// change through PropertyChanged.
            /// </summary>
            public bool IsExpanded
            {
                get => _isExpanded;
                set
                {
                    if (value == _isExpanded) return;
                    _isExpanded = value;
                    OnCategoryNodePropertyChanged();
                }
            }

            /// <summary>
            /// Raises OnCategorySelected only when the value turns true; deselecting only notifies
            /// bindings.
            /// </summary>
            public bool IsSelected
            {
                get => _isSelected;
                set
                {
                    if (value == _isSelected) return;
                    _isSelected = value;
                    if (value)
                    {
                        OnCategorySelected(this);
                    }

                    OnCategoryNodePropertyChanged();
                }
            }

            /// <summary>
            /// The setter subscribes every article already in the assigned collection, so their
            /// selections are forwarded through ArticleSelected. Articles added to the collection
            /// later are not subscribed here, which is why the adapter's AddArticle subscribes its
            /// new node itself.
            /// </summary>
            public ObservableCollection<ArticleNode> ArticleNodes
            {
                get => _articleNodes;
                set
                {
                    if (Equals(value, _articleNodes)) return;
                    _articleNodes = value;
                    foreach (var articleNode in ArticleNodes)
                    {
                        articleNode.OnArticleSelected += ArticleSelected;
                    }

                    OnCategoryNodePropertyChanged();
                }
            }

            public event PropertyChangedEventHandler PropertyChanged;
            /// <summary>
            /// Both events start with an empty handler, so they can be invoked without a null check
            /// even when nothing else is subscribed.
            /// </summary>
            public event ArticleSelectedHandler OnArticleSelected = delegate { };
            public event CategorySelectedHandler OnCategorySelected = delegate { };

            [NotifyPropertyChangedInvocator]
            protected virtual void OnCategoryNodePropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }

            /// <summary>
            /// Relays a child article's selection to this category's OnArticleSelected subscribers;
            /// this is the path from an ArticleNode to KnowledgebaseViewModel.ArticleSelected.
            /// </summary>
            public void ArticleSelected(ArticleNode article)
            {
                OnArticleSelected(article);
            }
        }

        /// <summary>
        /// Article node in the tree. It holds no link to its category, so the parent is found by
        /// searching CategoryNodes for the collection that contains this instance.
        /// </summary>
        public class ArticleNode : ITreeNode, INotifyPropertyChanged
        {
            private string _text;
            private bool _isSelected;

            public int Id { get; set; }

            public string Text
            {
                get => _text;
                set
                {
                    if (value == _text) return;
                    _text = value;
                    OnArticleNodePropertyChanged();
                }
            }

            /// <summary>
            /// Fires OnArticleSelected only on becoming true. Setting it from code, as the adapter
            /// does after adding an article, starts the same selection chain.
            /// </summary>
            public bool IsSelected
            {
                get => _isSelected;
                set
                {
                    if (value == _isSelected) return;
                    _isSelected = value;
                    if (value)
                    {
                        OnArticleSelected(this);
                    }

                    OnArticleNodePropertyChanged();
                }
            }
            public event PropertyChangedEventHandler PropertyChanged;

            public event ArticleSelectedHandler OnArticleSelected = delegate { };

            [NotifyPropertyChangedInvocator]
            protected virtual void OnArticleNodePropertyChanged(
                [System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Attached property that lets XAML bind a string to a WebBrowser, which otherwise takes
        /// HTML only through NavigateToString.
        /// </summary>
        public class BrowserBehavior
        {
            public static readonly DependencyProperty HtmlProperty =
                DependencyProperty.RegisterAttached("Html", typeof(string), typeof(BrowserBehavior),
                    new FrameworkPropertyMetadata(OnHtmlChanged));

            [System.Windows.AttachedPropertyBrowsableForType(typeof(System.Windows.Controls.WebBrowser))]
            public static string GetHtml(WebBrowser d)
            {
                return (string) d.GetValue(HtmlProperty);
            }

            public static void SetHtml(WebBrowser d, string value)
            {
                d.SetValue(HtmlProperty, value);
            }

            /// <summary>
            /// Runs only when the value changes and acts only on WebBrowser targets. A null or
            /// non-string value falls back to BlankRecordMessage, which clears the page.
            /// </summary>
            static void OnHtmlChanged(DependencyObject dependencyObject, DependencyPropertyChangedEventArgs e)
            {
                var webBrowser = dependencyObject as WebBrowser;
                webBrowser?.NavigateToString((e.NewValue as string) ?? BlankRecordMessage);
            }
        }

        /// <summary>
        /// Common shape of both node types.
        /// </summary>
        public interface ITreeNode
        {
            int Id { get; set; }
            string Text { get; set; }
            bool IsSelected { get; set; }
        }
    }
}

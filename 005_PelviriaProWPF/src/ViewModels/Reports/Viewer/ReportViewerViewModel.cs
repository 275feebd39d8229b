/*
 * Carries one report's title, HTML, help link and page orientation for the viewer, all set from
 * the constructor arguments. LoadDataFromModel hands the view model to its data adapter, while
 * HtmlContent, PageOrientation and IsReadOnly stay settable afterwards. The parameterless
 * constructor sets nothing.
 */
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using Telerik.Windows.Documents.Model;

namespace Pelviria.Pro.WPF.ViewModels.Reports.Viewer
{
    /// <summary>
    /// Shows one report: its HTML, title, page orientation and help link.
    /// </summary>
    public class ReportViewerViewModel : ViewModelBase
    {
        private readonly IReportViewerViewModelDataAdapter<ReportViewerViewModel> _viewModelDataAdapter;

        public ReportViewerViewModel(string title, string htmlContent, string helpUrl, PageOrientation pageOrientation,
            IReportViewerViewModelDataAdapter<ReportViewerViewModel> viewModelDataAdapter, IPelviriaUser pelviriaUser,
            IUserNotification userNotification, IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            PelviriaUser = pelviriaUser;
            UserNotification = userNotification;
            // WindowTitle, UserNotification and HelpButtonUrl are inherited from ViewModelBase;
            // the title argument becomes the window title.
            WindowTitle = title;
            HtmlContent = htmlContent;
            HelpButtonUrl = helpUrl;
            PageOrientation = pageOrientation;
        }

        public ReportViewerViewModel()
        {
        }

        public IPelviriaUser PelviriaUser { get; }

        public string HtmlContent { get; set; }

        public PageOrientation PageOrientation { get; set; }

        public bool IsReadOnly { get; set; }

        public override void LoadDataFromModel()
        {
            // ReportViewerViewModelDataAdapter does nothing here, so the content given to the
            // constructor stays as it is.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }
    }
}

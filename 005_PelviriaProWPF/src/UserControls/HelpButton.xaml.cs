/*
 * Shows a small help button that opens help for one topic when clicked, either as a web page or as
 * a topic in a local CHM file. The click handler picks the source in order: the instance's
 * UseOnlineHelp flag, then the global IXTETOR.Config.HelpUseOnline setting, and otherwise the CHM
 * file beside the application. Online help opens HelpTopicUrl, or a page built from HelpTopicId
 * when that URL is empty. Any failure to open help is shown to the user in a message box.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.Annotations;

namespace Pelviria.Pro.WPF.UserControls
{
    /// <summary>
    /// Interaction logic for HelpButton.xaml
    /// </summary>
    public partial class HelpButton : UserControl, INotifyPropertyChanged
    {
        public HelpButton()
        {
            InitializeComponent();
            // These values are set after InitializeComponent, so they replace any tooltip or size
            // given in the XAML markup.
            ToolTip = "Click for help...";
            Width = 16;
            Height = 16;
        }

        public int HelpTopicId { get; set; }

        /// <summary>
        /// Backed by StateProperty, whose default is a non-empty URL. The page built from
        /// HelpTopicId is used only when this is set to null or an empty string.
        /// </summary>
        public string HelpTopicUrl
        {
            get => (string)GetValue(StateProperty);
            set
            {
                // PropertyChanged is raised only through this setter; bindings and styles write
                // through SetValue and do not raise it.
                SetValue(StateProperty, value);
                OnPropertyChanged();
            }
        }

        public bool UseOnlineHelp { get; set; }

        public static readonly DependencyProperty StateProperty = DependencyProperty.Register
        (
            "HelpTopicUrl",
            typeof(string),
            typeof(HelpButton),
            new PropertyMetadata("https://www.helpcentre.example/help/")
        );

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // The instance flag is checked first; when it is set, the global setting is never
            // read.
            if (UseOnlineHelp)
            {
                try
                {
                    if (String.IsNullOrEmpty(HelpTopicUrl))
                    {
                        // For example, HelpTopicId 42 builds a page named hs42.aspx.
                        System.Diagnostics.Process.Start($@"https://www.helpcentre.example/help/hs{HelpTopicId}.aspx");
                    }
                    else
                    {
                        System.Diagnostics.Process.Start($@"{HelpTopicUrl}");
                    }
                }
                catch (Exception ex)
                {
                    // Exceptions from Process.Start are shown as a message box and are not
                    // rethrown.
                    MessageBox.Show(ex.Message);
                }
                return;
            }

            if (IXTETOR.Config.HelpUseOnline)
            {
                try
                {
                    if (String.IsNullOrEmpty(HelpTopicUrl))
                    {
                        System.Diagnostics.Process.Start($@"https://www.helpcentre.example/help/hs{HelpTopicId}.aspx");
                    }
                    else
                    {
                        System.Diagnostics.Process.Start($@"{HelpTopicUrl}");
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
            else
            {
                try
                {
                    // GetDirectoryName drops the trailing separator of BaseDirectory, so C:\App\
                    // gives C:\App and the file opened is C:\App\Pelviria.chm, at the topic
                    // numbered HelpTopicId.
                    System.Windows.Forms.Help.ShowHelp(null, $@"{Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory)}\Pelviria.chm",
                        System.Windows.Forms.HelpNavigator.TopicId, HelpTopicId);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        [NotifyPropertyChangedInvocator]
        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}

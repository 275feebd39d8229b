/*
 * Displays debug and error log text from a TraceLogViewerViewModel in two Telerik SyntaxEditor
 * controls on separate tabs, and keeps them current by handling the view model's PropertyChanged
 * event. On each change of a log property, the matching editor gets a fresh TextDocument and its
 * caret moves to the end so the newest lines are visible. Copy and clear act only on the selected
 * tab, and clearing is passed to the view model after a confirmation. Closing the window
 * unsubscribes the handler and then disposes the view model.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Telerik.Windows.SyntaxEditor.Core;
using Telerik.Windows.SyntaxEditor.Core.Text;

namespace Pelviria.Pro.WPF.Views.Debugging
{
    public partial class TraceLogViewer : Window
    {
        private readonly TraceLogViewerViewModel _viewModel;
        /// <summary>
        /// Only builds the XAML; no view model is attached, so _viewModel stays null.
        /// </summary>
        public TraceLogViewer()
        {
            InitializeComponent();
        }

        public TraceLogViewer(TraceLogViewerViewModel viewModel)
        {
            InitializeComponent();
            _viewModel = viewModel;
            DataContext = viewModel;
            // Current text is loaded before subscribing, so the editors show existing content
            // before any change arrives.
            this.LoadDebugText();
            this.LoadErrorText();
            viewModel.PropertyChanged += this.ViewModel_PropertyChanged;

            // remove first left margin that is blank
            this.DebugSyntaxEditor.Margins.ScrollableLeft.RemoveAt(0);
            this.ErrorSyntaxEditor.Margins.ScrollableLeft.RemoveAt(0);
        }

        private void LoadDebugText()
        {
            // Dispatcher.Invoke runs the update on the UI thread even when PropertyChanged is
            // raised from another thread, and blocks the caller until the editor is updated.
            this.Dispatcher.Invoke(() =>
            {
                this.DebugSyntaxEditor.Document = new TextDocument(this._viewModel.DebugLogText);
                this.DebugSyntaxEditor.CaretPosition.MoveToEndOfDocument();
            });
        }

        private void LoadErrorText()
        {
            this.Dispatcher.Invoke(() =>
            {
                this.ErrorSyntaxEditor.Document = new TextDocument(this._viewModel.ErrorLogText);
                this.ErrorSyntaxEditor.CaretPosition.MoveToEndOfDocument();
            });
        }

        private void ViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Property names are matched as literal strings; the two checks are independent, so
            // each name refreshes only its own editor.
            if (e.PropertyName == "ErrorLogText")
            {
                this.LoadErrorText();
            }

            if (e.PropertyName == "DebugLogText")
            {
                this.LoadDebugText();
            }
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            // Unsubscribing first ensures no more notifications reach this closed window before
            // the view model is disposed.
            _viewModel.PropertyChanged -= this.ViewModel_PropertyChanged;
            this._viewModel.Dispose();
        }

        private void CloseButton_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void CopyButton_Click(object sender, RoutedEventArgs e)
        {
            if (Equals(this.RadTabControl.SelectedItem, this.DebugLogTab))
            {
                Clipboard.SetText(this.DebugSyntaxEditor.Document.CurrentSnapshot.GetText());
            }

            if (Equals(this.RadTabControl.SelectedItem, this.ErrorLogTab))
            {
                Clipboard.SetText(this.ErrorSyntaxEditor.Document.CurrentSnapshot.GetText());
            }

            MessageBox.Show("Log text copied to clipboard.");
        }

        private void ClearButton_Click(object sender, RoutedEventArgs e)
        {
            if (Equals(this.RadTabControl.SelectedItem, this.DebugLogTab))
            {
                // Only a No answer stops here; any other result goes on to clear.
                if (MessageBox.Show("Are you sure you want to clear the debug log file?", "Clear Debug Log", MessageBoxButton.YesNo) == MessageBoxResult.No)
                {
                    return;
                }
                _viewModel.ClearDebugLog();
            }

            if (Equals(this.RadTabControl.SelectedItem, this.ErrorLogTab))
            {
                if (MessageBox.Show("Are you sure you want to clear the error log file?", "Clear Error Log", MessageBoxButton.YesNo) == MessageBoxResult.No)
                {
                    return;
                }
                this._viewModel.ClearErrorLog();
            }
        }

        private void DelimiterButton_OnClick(object sender, RoutedEventArgs e)
        {
            // Calls the static Tracer directly rather than going through the view model.
            Tracer.DrawDelimiterLine();
        }
    }
}

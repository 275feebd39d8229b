/*
 * Common base for every wizard page. Each page supplies its title and its Next/Back rules and
 * actions, and this class wraps them as lazily created RelayCommands for the view to bind. It also
 * provides a Busy flag that disables cancelling and shows the wait cursor, a Cancel that asks for
 * confirmation and then closes the main window, an overridable Execute that does nothing by
 * default, and change notification.
 */
using Pelviria.ClientSetup.Classes;
using BrisaTro.Classes;
using Pelviria.WPF.Framework.Commands;
using System.ComponentModel;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;

namespace Pelviria.ClientSetup.ViewModels
{
    public abstract class PageViewModelBase : INotifyPropertyChanged
    {
        #region Fields

        private bool _isCurrentPage;

        /// <summary>
        /// Each is created on first access of the matching command property and reused afterwards;
        /// they are internal, so other types in the assembly can reach them.
        /// </summary>
        internal RelayCommand _moveNextCommand;
        internal RelayCommand _movePreviousCommand;
        internal RelayCommand _cancelCommand;
        internal RelayCommand _executeCommand;
        private bool _busy;

        #endregion // Fields

        #region Constructor

        /// <summary>
        /// Leaves PageContainer null, so navigation that goes through the container would throw
        /// until it is set.
        /// </summary>
        public PageViewModelBase()
        {
        }

        public PageViewModelBase(PageContainerViewModel pageContainer)
        {
            PageContainer = pageContainer;
        }
        #endregion // Constructor

        #region DisplayName

        public abstract string DisplayName { get; }
        public abstract bool CanMoveToNextPage { get; }
        public abstract void MoveToNextPage();

        public abstract bool CanMoveToPreviousPage { get; }
        public abstract void MoveToPreviousPage();
        #endregion // DisplayName

        #region PageContainer

        public PageContainerViewModel PageContainer { get; set; }

        #endregion // PageContainer

        #region CanCancel

        /// <summary>
        /// Plain auto-property with no change notification; the Busy setter drives it and
        /// CancelCommand reads it as its can-execute condition.
        /// </summary>
        public bool CanCancel { get; set; } = true;

        #endregion // CanCancel


        #region Busy

        public bool Busy
        {
            get { return _busy; }
            set
            {
                _busy = value;
                OnPropertyChanged("Busy");
                CanCancel = !_busy;
                // Mouse.OverrideCursor applies to the whole application, so the wait cursor stays
                // over every window until Busy is set back to false.
                Mouse.OverrideCursor = _busy ? Cursors.Wait : null;
            }
        }

        #endregion // Busy
        #region Execute Command

        /// <summary>
        /// Does nothing by default; pages override it for work such as filling in default paths or
        /// running installs.
        /// </summary>
        public virtual async Task Execute()
        {
        }

        #endregion // Execute Command

        #region Move Command

        public ICommand MovePreviousCommand
        {
            get
            {
                if (_movePreviousCommand == null)
                {
                    // The can-execute lambda reads CanMoveToPreviousPage each time it is queried,
                    // so derived pages can compute the answer from current state instead of a
                    // stored value.
                    _movePreviousCommand = new RelayCommand(() => this.MoveToPreviousPage(), () => CanMoveToPreviousPage);
                }

                return _movePreviousCommand;
            }
        }

        public ICommand MoveNextCommand
        {
            get
            {
                if (_moveNextCommand == null)
                {
                    _moveNextCommand = new RelayCommand(() => this.MoveToNextPage(), () => CanMoveToNextPage);
                }

                return _moveNextCommand;
            }
        }

        #endregion // MoveCommand


        #region Cancel Command

        public virtual void Cancel()
        {
            // Only a Yes answer closes the main window; No leaves the wizard where it was.
            if (MessageBox.Show("Are you sure you want to cancel Pelviria Pro Client Setup?", "Confirm Cancel", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {

                Application.Current.MainWindow.Close();
            }
        }

        public ICommand CancelCommand
        {
            get
            {
                if (_cancelCommand == null)
                {
                    _cancelCommand = new RelayCommand(() => this.Cancel(), () => CanCancel);
                }

                return _cancelCommand;
            }
        }

        #endregion // MoveCommand


        #region IsCurrentPage

        public bool IsCurrentPage
        {
            get { return _isCurrentPage; }
            set
            {
                // The guard stops the container from raising IsCurrentPage notifications when the
                // flag does not actually change.
                if (value == _isCurrentPage)
                    return;

                _isCurrentPage = value;

                OnPropertyChanged("IsCurrentPage");
            }
        }

        #endregion // IsCurrentPage

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion // INotifyPropertyChanged Members
    }
}

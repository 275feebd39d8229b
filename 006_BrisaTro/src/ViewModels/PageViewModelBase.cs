/*
 * Shared base for every wizard page. Each page supplies its title, whether it can move next or
 * back, and what those moves do, and the base wraps these in lazily created commands for the view
 * to bind. Pages reach sibling pages and change the shown page through PageContainer. Setting Busy
 * raises change notification, disables Cancel while true and shows the wait cursor. Execute is an
 * empty hook that pages override for work done when shown.
 */
using System.ComponentModel;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using BrisaTro.Classes;
using Pelviria.WPF.Framework.Commands;

namespace BrisaTro.ViewModels
{
    public abstract class PageViewModelBase : INotifyPropertyChanged
    {
        private bool _isCurrentPage;
        /// <summary>
        /// Command fields start null and are built on first access by the matching property getter.
        /// </summary>
        internal RelayCommand _moveNextCommand;
        internal RelayCommand _movePreviousCommand;
        internal RelayCommand _cancelCommand;
        internal RelayCommand _executeCommand;
        private bool _busy;
        public abstract string DisplayName { get; }
        public abstract bool CanMoveToNextPage { get; }
        public abstract void MoveToNextPage();
        public abstract bool CanMoveToPreviousPage { get; }
        public abstract void MoveToPreviousPage();

        public PageContainerViewModel PageContainer { get; set; }
        /// <summary>
        /// The Busy setter also overwrites this, so a value set by a page lasts only until Busy
        /// next changes.
        /// </summary>
        public bool CanCancel { get; set; } = true;

        /// <summary>
        /// Leaves PageContainer null until it is assigned.
        /// </summary>
        public PageViewModelBase()
        {
        }

        public PageViewModelBase(PageContainerViewModel pageContainer)
        {
            this.PageContainer = pageContainer;
        }

        public bool Busy
        {
            get => _busy;
            set
            {
                _busy = value;
                this.OnPropertyChanged("Busy");

                // Cancel is allowed exactly when the page is not busy.
                this.CanCancel = !_busy;
                // Mouse.OverrideCursor is application-wide, so the wait cursor covers the whole
                // window. Null restores normal cursor handling.
                Mouse.OverrideCursor = _busy ? Cursors.Wait : null;
            }
        }

        /// <summary>
        /// Completes at once and does nothing; pages that work on display override it.
        /// </summary>
        public virtual async Task Execute()
        {
        }

        public ICommand MovePreviousCommand
        {
            get
            {
                // Built once and reused. Its can-execute lambda reads CanMoveToPreviousPage on
                // each query, so it reflects current page state.
                if (this._movePreviousCommand == null)
                {
                    this._movePreviousCommand = new RelayCommand(
                        () =>
                        {
                            this.MoveToPreviousPage();
                        },
                        () => { return this.CanMoveToPreviousPage; });
                }
                return this._movePreviousCommand;
            }
        }

        public ICommand MoveNextCommand
        {
            get
            {
                if (this._moveNextCommand == null)
                {
                    this._moveNextCommand = new RelayCommand(
                        () =>
                        {
                            this.MoveToNextPage();
                        },
                        () => { return this.CanMoveToNextPage; });
                }
                return this._moveNextCommand;
            }
        }

        public virtual void Cancel()
        {
            // Closes only after the user confirms; answering No leaves the wizard where it was.
            MessageBoxResult result = MessageBox.Show("Are you sure you want to cancel BrisaTro?", "Confirm Cancel", MessageBoxButton.YesNo, MessageBoxImage.Question);
            if (result == MessageBoxResult.Yes) Application.Current.MainWindow.Close();
        }

        public ICommand CancelCommand
        {
            get
            {
                if (this._cancelCommand == null)
                {
                    this._cancelCommand = new RelayCommand(
                        () =>
                        {
                            this.Cancel();
                        },
                        () => { return this.CanCancel; });
                }
                return this._cancelCommand;
            }
        }

        public bool IsCurrentPage
        {
            get => _isCurrentPage;
            set
            {
                // Skips notification when the value does not change.
                if (value == _isCurrentPage) return;
                _isCurrentPage = value;
                this.OnPropertyChanged("IsCurrentPage");
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The null-conditional invoke does nothing when no handler is attached.
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}

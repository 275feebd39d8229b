/*
 * Base class for WPF dialog view models that drives the OK and Cancel flow through commands and a
 * window's Closing event. OK first validates the child view models, then this one through
 * DataAnnotations attributes and ManualValidation. It then saves the children, then itself, and
 * sets DialogResult. Cancel consults CanCancel on the children and on itself. The attached Closing
 * command hooks the window's Closing event; from OkButtonClicked, CancelCommandExecuted, CanClose
 * and the dialog result it decides whether the close proceeds and what gets disposed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.WPF.Framework.ViewModels
{
    /// <summary>
    /// The minimal surface callers use: the dialog outcome, the load and save hooks, and clearing
    /// the children's change flags.
    /// </summary>
    public interface IViewModel
    {
        bool? DialogResult { get; set; }
        void LoadDataFromModel();
        Task LoadDataFromModelAsync();
        Task SaveDataToModelAsync();
        void ResetHasChangesForAllChildren();
    }

    public abstract class ViewModelBase : INotifyPropertyChanged, IViewModel, IDisposable
    {
        private bool? _dialogResult;
        protected IUserNotification UserNotification;

        /// <summary>
        /// Children are validated and saved before the parent, make the parent's HasChanges true,
        /// are asked before a cancel and are disposed on close. This class never adds to the list.
        /// </summary>
        protected readonly List<ViewModelBase> childViewModels = new List<ViewModelBase>();
        private bool _isSelected;
        private bool _useWaitCursor;
        private bool _applicationNotBusy = true;
        private Cursor _cursor;
        private bool _applicationBusy;
        private RelayCommand _okCommand;
        private RelayCommand _cancelCommand;
        protected bool _hasChanges;

        public virtual void LoadDataFromModel()
        {
        }

        public virtual Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public virtual Task SaveDataToModelAsync()
        {
            return Task.CompletedTask;
        }

        public virtual void SetWindowTitle()
        {
        }

        /// <summary>
        /// Read in Window_Closing only when a Closing command is attached; false keeps the window
        /// open.
        /// </summary>
        public bool CanClose { get; set; } = true;

        protected ViewModelBase(IAttributeValidator attributeValidator)
        {
            AttributeValidator = attributeValidator;
            IsInDesignMode = GetIsInDesignMode();
        }

        /// <summary>
        /// For design time only: it throws unless design mode is detected, then builds its own
        /// AttributeValidator.
        /// </summary>
        protected ViewModelBase()
        {
            IsInDesignMode = GetIsInDesignMode();
            if (!IsInDesignMode)
            {
                throw new Exception(
                    "You must pass in a valid IAttributeValidator to the parameterised ViewModelBase constructor. Refer to the PaymentPlanViewModel.cs constructor for an example. The parameterless ViewModelBase constructor is for design time data use only.");
            }

            AttributeValidator = new AttributeValidator(new ModalDialogueUserMessagePresenter());
        }

        /// <summary>
        /// Design mode holds when the component model reports design time, when the process name
        /// matches the first literal, or when the lowercased name contains the second. It is
        /// evaluated once per constructor.
        /// </summary>
        private bool GetIsInDesignMode()
        {
            return LicenseManager.UsageMode == LicenseUsageMode.Designtime || GetProcessName() == "WpfSurface" || GetProcessName().ToLower().Contains("ncrunch");
        }

        private string GetProcessName()
        {
            using (Process process = Process.GetCurrentProcess())
            {
                return process.ProcessName;
            }
        }

        public IAttributeValidator AttributeValidator { get; set; }

        public bool IsInDesignMode { get; set; }
        
        public event PropertyChangedEventHandler PropertyChanged;
        
        public bool IsInitialised { get; set; }

        public event EventHandler Disposing;

        public string WindowTitle { get; set; }

        public CancellationTokenSource LoadDataAsyncCancellationSource { get; set; }

        public bool IsLoadDataAsyncPending { get; set; }

        public Dictionary<string, string> ErrorList { get; set; }

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// SaveAndClose and Cancel both set this to true. Because equal values are ignored, setting
        /// it a second time raises no PropertyChanged.
        /// </summary>
        public bool? DialogResult
        {
            get
            {
                return _dialogResult;
            }
            set
            {
                if (value == _dialogResult)
                {
                    return;
                }

                _dialogResult = value;
                OnPropertyChanged();
            }
        }

        public bool IsSelected
        {
            get
            {
                return _isSelected;
            }
            set
            {
                if (value == _isSelected)
                {
                    return;
                }

                _isSelected = value;
                OnPropertyChanged();
            }
        }
        
        public IntPtr WinformsOwnerHandle { get; set; }

        /// <summary>
        /// Checks every public property, including inherited ones such as Cursor. The first failure
        /// throws out of the loop, so later properties stay unchecked until the next call.
        /// </summary>
        protected void Validate()
        {
            var propertyInfos = GetType().GetProperties();

            foreach (var propertyInfo in propertyInfos)
            {
                AttributeValidator.ValidateProperty(this, propertyInfo.Name, propertyInfo.GetValue(this),
                    IsInDesignMode);
            }
        }

        /// <summary>
        /// Counts the properties whose last validation failed, so it changes only when Validate
        /// runs.
        /// </summary>
        public bool HasErrors => AttributeValidator.ErrorCount() > 0;

        public bool IsViewModelValid()
        {
            return !HasErrors;
        }

        /// <summary>
        /// Keeps Cursor and both busy flags in step. True gives Wait, ApplicationBusy true and
        /// ApplicationNotBusy false; false gives Arrow and the reverse. Cursor stays null until the
        /// first change.
        /// </summary>
        public bool UseWaitCursor
        {
            get
            {
                return _useWaitCursor;
            }

            set
            {
                if (value == _useWaitCursor)
                {
                    return;
                }
            
                _useWaitCursor = value;

                if (_useWaitCursor)
                {
                    Cursor = Cursors.Wait;
                    ApplicationNotBusy = false;
                    ApplicationBusy = true;
                    return;
                }

                ApplicationNotBusy = true;
                ApplicationBusy = false;
                Cursor = Cursors.Arrow;
            }
        }

        public Cursor Cursor
        {
            get
            {
                return _cursor;
            }
            set
            {
                if (Equals(value, _cursor))
                {
                    return;
                }

                _cursor = value;
                OnPropertyChanged();
            }
        }

        public bool ApplicationNotBusy
        {
            get
            {
                return _applicationNotBusy;
            }
            set
            {
                if (value == _applicationNotBusy)
                {
                    return;
                }

                _applicationNotBusy = value;
                OnPropertyChanged();
            }
        }

        public bool ApplicationBusy
        {
            get
            {
                return _applicationBusy;
            }
            set
            {
                if (value == _applicationBusy)
                {
                    return;
                }

                _applicationBusy = value;
                OnPropertyChanged();
            }
        }

        public bool OkButtonClicked { get; set; }

        /// <summary>
        /// Built once on first access, with OkButtonEnabledPredicate passed alongside SaveAndClose.
        /// </summary>
        public ICommand OkCommand =>
            _okCommand ?? (_okCommand = new RelayCommand(SaveAndClose, OkButtonEnabledPredicate));

        /// <summary>
        /// Any early return leaves the dialog open and DialogResult unchanged. When
        /// HasChangesOrSaveAnyway is false the whole block is skipped, and the dialog still closes
        /// with DialogResult true.
        /// </summary>
        private async void SaveAndClose()
        {
            if (HasChangesOrSaveAnyway())
            {
                // Children are checked before this view model, each by attributes first and then
                // by ManualValidation.
                if (!ValidateChildViewModels()) return;

                try
                {
                    // A ValidationException ends the save without another message; with
                    // AttributeValidator the message has already gone through its notifier. Any
                    // other exception is logged and rethrown.
                    Validate();
                }
                catch (ValidationException vEx)
                {
                    return;
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                    throw;
                }

                if (!ManualValidation()) return;

                // Runs only when children exist, before anything is saved.
                if (childViewModels.Any())
                {
                    EnsureHasPrimaryKey();
                }

                // Children are saved one at a time, in list order, and awaited before this view
                // model saves.
                foreach (var childViewModel in childViewModels)
                {
                    await childViewModel.SaveDataToModelAsync();
                }

                await SaveDataToModelAsync();
                OnDataSaved();
            }

            // OkButtonClicked lets Window_Closing accept the close and dispose without running the
            // Closing command.
            OkButtonClicked = true;
            DialogResult = true;
        }

        /// <summary>
        /// Overridable enabled check for OK; the base always allows it.
        /// </summary>
        public virtual bool OkButtonEnabledPredicate()
        {
            return true;
        }

        public bool EnforceHasChangesOnSave { get; set; }

        /// <summary>
        /// Returns false only when EnforceHasChangesOnSave is set and nothing has changed. For
        /// example, Enforce true with HasChanges false skips saving, while Enforce false always
        /// saves.
        /// </summary>
        private bool HasChangesOrSaveAnyway()
        {
            if (HasChanges && EnforceHasChangesOnSave)
            {
                return true;
            }

            if (!HasChanges && EnforceHasChangesOnSave)
            {
                return false;
            }

            if (!HasChanges && !EnforceHasChangesOnSave)
            {
                return true;
            }

            return true;
        }

        /// <summary>
        /// Stops at the first child that fails attribute or manual validation. A
        /// ValidationException becomes false; other exceptions are logged and rethrown.
        /// </summary>
        private bool ValidateChildViewModels()
        {
            foreach (var childViewModel in childViewModels)
            {
                try
                {
                    childViewModel.Validate();
                }
                catch (ValidationException vEx)
                {
                    return false;
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                    throw;
                }
                if (!childViewModel.ManualValidation()) return false;
            }

            return true;
        }
        
        /// <summary>
        /// Built once on first access and always enabled.
        /// </summary>
        public ICommand CancelCommand => _cancelCommand ?? (_cancelCommand = new RelayCommand(Cancel, () => true));
        
        /// <summary>
        /// The flag is set even when a child or CanCancel vetoes, so the next Window_Closing skips
        /// the Closing command once and then clears the flag. A completed cancel sets DialogResult
        /// true, just as OK does; OkButtonClicked tells the two apart.
        /// </summary>
        private void Cancel()
        {
            CancelCommandExecuted = true;
            if (!ChildViewsCanCancel()) return;
            if (!CanCancel()) return;
            DialogResult = true;
        }

        private bool ChildViewsCanCancel()
        {
            foreach (var childViewModel in childViewModels)
            {
                try
                {
                    if (!childViewModel.CanCancel()) return false;
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                    throw;
                }
            }

            return true;
        }

        public string HelpButtonUrl { get; set; }

        /// <summary>
        /// Override to veto Cancel; the base always allows it.
        /// </summary>
        protected virtual bool CanCancel()
        {
            return true;
        }

        /// <summary>
        /// Checks that go beyond attributes. SaveAndClose stops without a message on false, so
        /// overrides such as StringPromptDialogueViewModel's report their own errors.
        /// </summary>
        public virtual bool ManualValidation()
        {
            return true;
        }

        /// <summary>
        /// Called after validation and before any save, and only when children exist.
        /// </summary>
        protected virtual void EnsureHasPrimaryKey()
        {
        }

        /// <summary>
        /// Called after this view model's own save, before DialogResult becomes true.
        /// </summary>
        protected virtual void OnDataSaved()
        {
        }

        /// <summary>
        /// Attaching a non-null command to a Window subscribes Window_Closing; setting it back to
        /// null unsubscribes.
        /// </summary>
        public static readonly DependencyProperty ClosingProperty =
            DependencyProperty.RegisterAttached("Closing", typeof(ICommand), typeof(ViewModelBase),
                new UIPropertyMetadata(ClosingChanged));

        public static ICommand GetClosing(DependencyObject obj)
        {
            return (ICommand) obj.GetValue(ClosingProperty);
        }

        public static void SetClosing(DependencyObject obj, ICommand value)
        {
            obj.SetValue(ClosingProperty, value);
        }

        private static void ClosingChanged(DependencyObject target, DependencyPropertyChangedEventArgs e)
        {
            var window = target as Window;
            if (window != null)
            {
                if (e.NewValue != null)
                {
                    window.Closing += Window_Closing;
                }
                else
                {
                    window.Closing -= Window_Closing;
                }
            }
        }

        /// <summary>
        /// Decides whether the close goes ahead. After OK it always does, and the view model and
        /// its children are disposed. Otherwise the command runs unless Cancel already ran it.
        /// CanClose can then veto, and a modal dialog closes only with DialogResult true.
        /// </summary>
        private static void Window_Closing(object sender, CancelEventArgs e)
        {
            if (sender == null) return;

            Window window = (Window) sender;
            FocusManager.SetFocusedElement(window, null);
            var viewModel = window.DataContext as ViewModelBase;

            if (viewModel == null) return;

            if (viewModel.OkButtonClicked)
            {
                e.Cancel = false;
                viewModel.DisposeChildren();
                viewModel.Dispose();
                return;
            }

            var closing = GetClosing(sender as Window);

            if (closing != null)
            {
                if (!viewModel.CancelCommandExecuted)
                {
                    closing.Execute(null);
                }

                // Reset so that a later close started another way runs the command again.
                viewModel.CancelCommandExecuted = false;

                // A vetoed close keeps the window open, so its view model is not disposed.
                if (!viewModel.CanClose)
                {
                    e.Cancel = true;
                    return;
                }

                // In a modal dialog only DialogResult true, which OK and Cancel both set, lets the
                // window close, and only the children are disposed. The view model itself is
                // disposed only in the non-modal branch.
                if (ComponentDispatcher.IsThreadModal)
                {
                    var dialogResult = ((Window) sender)?.DialogResult;
                    if (dialogResult != null && dialogResult.Value)
                    {
                        e.Cancel = false;
                        viewModel.DisposeChildren();
                    }
                    else
                    {
                        e.Cancel = true;
                    }
                }
                else
                {
                    e.Cancel = false;
                    viewModel.DisposeChildren();
                    viewModel.Dispose();
                }
            }
        }

        public bool CancelCommandExecuted { get; set; }

        /// <summary>
        /// The getter also reports changes in any child, recursively through each child's getter.
        /// The setter touches only this view model's own flag, so when a child has changed, setting
        /// false leaves the getter true.
        /// </summary>
        public virtual bool HasChanges
        {
            get
            {
                return ChildHasChanges() || _hasChanges;
            }
            set
            {
                if (value == _hasChanges)
                {
                    return;
                }

                _hasChanges = value;
                OnPropertyChanged();
            }
        }

        private void DisposeChildren()
        {
            foreach (var childViewModel in childViewModels)
            {
                childViewModel.Dispose();
            }
        }

        private bool ChildHasChanges()
        {
            foreach (var childViewModel in childViewModels)
            {
                if (childViewModel.HasChanges)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Clears each direct child's own flag; grandchildren keep theirs.
        /// </summary>
        public void ResetHasChangesForAllChildren()
        {
            childViewModels.ForEach(x => x.HasChanges = false);
        }

        /// <summary>
        /// Only raises Disposing, with null event args; children are disposed separately by
        /// DisposeChildren.
        /// </summary>
        public virtual void Dispose()
        {
            Disposing?.Invoke(this, null);
        }
    }
}

/*
 * Keeps a Telerik image editor control's undo and redo history, tool settings and toolbar buttons
 * in step with an ImageEditorViewModel. Once the inner editor loads, handlers are attached to
 * history changes, command execution, tool commits and errors, and to the view-model's saving and
 * deleting events. These handlers drive the view-model's EditorImageHasChanges flag, ask before
 * discarding edits when another image is opened, and pass newly opened images to AddImage. Toolbar
 * buttons are found by searching the visual tree for RadButtons by command or caption, and
 * one-time callout hints appear unless User.IsDialogueIgnored reports their id. A custom
 * localization manager replaces some editor strings with British spellings.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images;
using Telerik.Windows.Controls;
using Telerik.Windows.Media.Imaging;
using Telerik.Windows.Media.Imaging.ImageEditorCommands;
using Telerik.Windows.Media.Imaging.Tools;
using Telerik.Windows.Media.Imaging.Tools.UI;
using TextBox = System.Windows.Controls.TextBox;
using UserControl = System.Windows.Controls.UserControl;
using System.Windows.Media.Imaging;
using Telerik.Windows.Media.Imaging.History;
using Exceptions = IXTETOR.Exceptions;

namespace Pelviria.Pro.WPF.Views.Products.InfoEditor
{
    public partial class ImageEditorView : UserControl
    {
        /// <summary>
        /// Settings panel of the most recently started draw-text tool, kept so the LayoutUpdated
        /// handler can find its text box and unhook itself from its grid.
        /// </summary>
        private DrawTextToolSettings _drawTextToolSettings;

        public ImageEditorView()
        {
            this.InitializeComponent();
            // LocalizationManager.Manager is static, so this affects every Telerik control in the
            // process, not just this view; the view-model constructor does not set it.
            LocalizationManager.Manager = new CustomLocalizationManager();    
        }

        /// <summary>
        /// ViewModel and DataContext hold the same object here, though the handlers below cast
        /// DataContext rather than read ViewModel.
        /// </summary>
        public ImageEditorView(ImageEditorViewModel viewModel)
        {
            this.InitializeComponent();
            this.ViewModel = viewModel;
            this.DataContext = this.ViewModel;
        }

        /// <summary>
        /// Per-instance flags that stop each callout from appearing more than once while this view
        /// exists.
        /// </summary>
        public bool ImageOpenButtonCalloutShown { get; set; }
        public bool ImageSaveButtonCalloutShown { get; set; }
        public bool ShowPanToolButtonCalloutShown { get; set; }
        /// <summary>
        /// Ids checked against User.IsDialogueIgnored and passed to ShowGeneric with each callout.
        /// </summary>
        private const string OpenImageCalloutId = "ImageEditorView.OpenImageButton"; // messages ignored by user
        private const string SaveImageCalloutId = "ImageEditorView.SaveImageButton"; // messages ignored by user
        private const string PanToolCalloutId = "ImageEditorView.PanToolButton"; // messages ignored by user
        /// <summary>
        /// True when the history holds an image with no undo or redo steps, which the history
        /// handler takes as a freshly opened image; the executed handler calls AddImage only when
        /// it is true.
        /// </summary>
        public bool IsNewImage { get; set; }
        /// <summary>
        /// Recomputes IsNewImage and the change flag on every history change. Example: after
        /// opening, neither undo nor redo is possible, so IsNewImage is true and the flag is left
        /// as it was; after one edit, CanUndo sets the flag and enables Undo; undoing that edit
        /// leaves only CanRedo, which clears the flag and returns before any button is touched.
        /// Buttons are only enabled here; they are disabled on save.
        /// </summary>
        private void HistoryOnCurrentImageChanged(object sender, EventArgs e)
        {
            ImageHistory history = ImageEditor.ImageEditor.History;

            IsNewImage = !history.CanRedo && !history.CanUndo && history.CurrentImage != null;

            if (history.CanRedo && !history.CanUndo)
            {
                ((ImageEditorViewModel)this.DataContext).EditorImageHasChanges = false;
                return;
            }

            if (history.CanRedo || history.CanUndo)
            {
                ((ImageEditorViewModel)this.DataContext).EditorImageHasChanges = true;
            }

            if (history.CanUndo)
            {
                var undo = this.GetRadButton<UndoCommand>();

                undo.IsEnabled = true;
            }
            
            if (history.CanRedo)
            {
                var redo = this.GetRadButton<RedoCommand>();
                
                redo.IsEnabled = true;
            }
        }

        public ImageEditorViewModel ViewModel { get; set; }

        /// <summary>
        /// Skipped in the designer, so handlers are attached only in the running application.
        /// </summary>
        private void ImageEditor_OnImageEditorLoaded(object sender, System.EventArgs e)
        {
            if (LicenseManager.UsageMode == LicenseUsageMode.Designtime)
            {
                return;
            }

            this.ImageEditor.ImageEditor.History.CurrentImageChanged += 
                this.HistoryOnCurrentImageChanged;
            this.ImageEditor.ImageEditor.CommandExecuted +=   
                this.ImageEditor_CommandExecuted;
            this.ImageEditor.ImageEditor.CommandExecuting +=
                this.ImageEditor_CommandExecuting;
            this.ImageEditor.ImageEditor.ToolCommitted +=
                this.ImageEditor_ToolCommitted;
            this.ImageEditor.ImageEditor.CommandError +=
                this.ImageEditor_CommandError;

            ((ImageEditorViewModel)this.DataContext).OnImageSaving +=
                this.OnOnImageSaving;
            ((ImageEditorViewModel)this.DataContext).OnImageDeleting +=
                this.OnImageDeleting;
            
            this.ImageEditor.ImageEditor.ScaleFactor = 0;
        }

        /// <summary>
        /// Errors are only written to the console, not shown to the user or traced.
        /// </summary>
        private void ImageEditor_CommandError(object sender, CommandErrorEventArgs e)
        {
            Console.WriteLine(e.Exception.Message);
        }

        /// <summary>
        /// Abandons any tool in progress when the view-model deletes an image, so a pending tool
        /// edit is not applied afterwards.
        /// </summary>
        private void OnImageDeleting(object sender, EventArgs e)
        {
            this.ImageEditor.ImageEditor.CancelExecuteTool();
        }

        /// <summary>
        /// Attached to the save button in RadOutlookBar_Loaded; each time save becomes enabled the
        /// save callout is offered, though it shows at most once.
        /// </summary>
        private void Button_IsEnabledChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            if ((bool) e.NewValue)
            {
                this.ShowSaveImageButtonCallout();
            }
        }

        /// <summary>
        /// Crop, draw-text and round-corners tools close after one commit instead of staying active
        /// for another use; other tools keep the default.
        /// </summary>
        private void ImageEditor_ToolCommitted(object sender, ToolCommittedEventArgs e)
        {
            if (e.Tool is CropTool || e.Tool is DrawTextTool || e.Tool is RoundCornersTool)
            {
                e.ExecuteSameToolAfterCommit = false;
            }
        }

        /// <summary>
        /// The editor's own tool settings container, captured on the first command so it can be put
        /// back after the crop tool has swapped in CropToolCustomSettingsContainer.
        /// </summary>
        public IToolSettingsContainer DefaultToolSettingsContainer { get; set; }

        /// <summary>
        /// Captures only once; later calls keep the first value even if the editor's container has
        /// changed since.
        /// </summary>
        private void InitialiseDefaultToolSettingsContainer()
        {
            if (this.DefaultToolSettingsContainer != null)
            {
                return;
            }

            this.DefaultToolSettingsContainer = this.ImageEditor.ImageEditor.ToolSettingsContainer;
        }

        private void ImageEditor_CommandExecuting(object sender, ImageCommandExecutingEventArgs e)
        {
            InitialiseDefaultToolSettingsContainer();

            // Every command first restores the default container, so the crop container set below
            // lasts only until the next command runs.
            this.ImageEditor.ImageEditor.ToolSettingsContainer = DefaultToolSettingsContainer;

            // With unsaved changes, the view-model asks the user: agreeing stops any running tool
            // and undoes all history before the open goes ahead, refusing cancels the open and
            // leaves the selection alone.
            if (e.Command is OpenImageCommand)
            {
                if (((ImageEditorViewModel)this.DataContext).EditorImageHasChanges)
                {
                    var discard = ((ImageEditorViewModel)this.DataContext).UserWantsToDiscardChanges();
                    if (discard)
                    {
                        ImageEditor.ImageEditor.CancelExecuteTool();

                        UndoChanges();
                    }
                    else
                    {
                        e.Cancel = true;
                        return;
                    }
                }

                // Reset so that only a history change during the open that leaves an image with
                // nothing to undo or redo sets it back to true and lets the executed handler add
                // the image.
                this.IsNewImage = false;

                ((ImageEditorViewModel)this.DataContext).SelectedImage = null;
            }

            if (e.Command is ExecuteToolCommand)
            {
                if (e.CommandParameter is CropTool)
                {
                    this.ImageEditor.ImageEditor.ToolSettingsContainer = this.CropToolCustomSettingsContainer;
                }

                if (e.CommandParameter is PanTool)
                {
                    ShowPanToolButtonCallout();
                }
            }
        }

        /// <summary>
        /// Undoes back to the oldest state, capped so the loop ends even if CanUndo stays true; i++
        /// compares before incrementing, so i values 0 to 499 pass and at most 500 undos run.
        /// </summary>
        private void UndoChanges()
        {
            int i = 0;
            while (ImageEditor.ImageEditor.History.CanUndo && i++ < 500)
            {
                ImageEditor.ImageEditor.History.Undo();
            }
        }

        /// <summary>
        /// After an open, the image goes to the view-model only if the history marked it as new;
        /// after a tool starts, its settings panel is adjusted.
        /// </summary>
        private void ImageEditor_CommandExecuted(object sender, ImageCommandExecutedEventArgs e)
        {
            if (e.Command is OpenImageCommand && this.IsNewImage)
            {
                ((ImageEditorViewModel)this.DataContext).AddImage(this.ImageEditor.ImageEditor.Image);
            }

            if (e.Command is ExecuteToolCommand)
            {
                InitialiseSettingsTool(e);
            }
        }

        /// <summary>
        /// For draw text, the panel is kept and focusing waits for layout; for round corners, the
        /// view-model's background colour, border thickness 5 and a black border are applied. In
        /// both cases the OK and Cancel buttons in the panel's grid are made visible, and other
        /// tools are left unchanged. Any exception, including a CommandParameter that is not a
        /// ToolBase, is logged and swallowed.
        /// </summary>
        private void InitialiseSettingsTool(ImageCommandExecutedEventArgs e)
        {
            try
            {
                UIElement settings = ((ToolBase)e.CommandParameter).GetSettingsUI();
                Grid settingsToolGrid = null;
                var drawTextToolSettings = settings as DrawTextToolSettings;
                if (drawTextToolSettings != null)
                {
                    this._drawTextToolSettings = drawTextToolSettings;
                    // The text box cannot take focus until the grid has laid out, so focusing is
                    // deferred to a LayoutUpdated handler that removes itself after its first run.
                    settingsToolGrid = drawTextToolSettings.Parent.FindChildByType<Grid>();
                    if (settingsToolGrid != null)
                    {
                        settingsToolGrid.LayoutUpdated += DrawTextSettingsGridOnLayoutUpdated;
                    }
                }
                else
                {
                    var roundCornersToolSettings = settings as RoundCornersToolSettings;
                    if (roundCornersToolSettings != null)
                    {
                        roundCornersToolSettings.ToolBackgroundColor = ((ImageEditorViewModel)this.DataContext).RoundedCornerToolBackgroundColour;
                        roundCornersToolSettings.ToolBorderThickness = 5;
                        roundCornersToolSettings.ToolBorderColor = System.Windows.Media.Colors.Black;

                        settingsToolGrid = roundCornersToolSettings.Parent.FindChildByType<Grid>();
                    }
                }

                if (settingsToolGrid != null)
                {
                    HookupSettingsToolOkCancelButtons(settingsToolGrid);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(Exceptions.ToString(ex));
                Trace.TraceError("ImageEditorView.InitialiseSettingsTool() - EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        /// <summary>
        /// Captions are compared after lower-casing, so "OK" and "Ok" both match; only the first
        /// match of each is shown, and a missing button is ignored.
        /// </summary>
        private void HookupSettingsToolOkCancelButtons(Grid grid)
        {
            var childrenOfType = grid.ChildrenOfType<RadButton>().ToList();
            var okButton = childrenOfType.FirstOrDefault(b => b.Content != null && b.Content.ToString().ToLower() == "ok");
            if (okButton != null)
            {
                okButton.Visibility = Visibility.Visible;
            }

            var cancelButton = childrenOfType.FirstOrDefault(b => b.Content != null && b.Content.ToString().ToLower() == "cancel");
            if (cancelButton != null)
            {
                cancelButton.Visibility = Visibility.Visible;
            }
        }

        /// <summary>
        /// On the first layout pass after the draw-text tool starts, puts the caret in the text box
        /// with its text selected so typing replaces it. It then unhooks from the grid, found the
        /// same way InitialiseSettingsTool found it, even if no text box was found.
        /// </summary>
        private void DrawTextSettingsGridOnLayoutUpdated(object sender, EventArgs e)
        {
            try
            {
                var textBox = this._drawTextToolSettings.Parent.FindChildByType<TextBox>();
                if (textBox != null)
                {
                    textBox.Focus();
                    textBox.SelectAll();
                }

                var grid = this._drawTextToolSettings.Parent.FindChildByType<Grid>();
                if (grid != null)
                {
                    grid.LayoutUpdated -= this.DrawTextSettingsGridOnLayoutUpdated;
                }
            }
            catch (Exception ex)
            {
                Trace.TraceError("ImageEditorView.DrawTextSettingsGridOnLayoutUpdated() - EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        /// <summary>
        /// Before the view-model saves, applies any pending tool edit, stops the tool, wipes
        /// history and disables Undo and Redo, so the saved image becomes the new starting point
        /// with nothing to undo.
        /// </summary>
        private void OnOnImageSaving(object sender, System.EventArgs e)
        {
            try
            {
                this.ImageEditor.ImageEditor.CommitTool();
                this.ImageEditor.ImageEditor.CancelExecuteTool();

                this.ImageEditor.ImageEditor.History.Clear();

                this.GetRadButton<UndoCommand>().IsEnabled =
                    false;

                this.GetRadButton<RedoCommand>().IsEnabled =
                    false;
            }
            catch (Exception ex)
            {
                Trace.TraceError("ImageEditorView.OnOnImageSaving() - EXCEPTION:" + Exceptions.ToString(ex));
            }
            // Cleared again outside the try block, so history is emptied even if a step inside
            // threw.
            this.ImageEditor.ImageEditor.History.Clear();
        }

        /// <summary>
        /// Returns the first RadButton anywhere in the editor's visual tree whose Command is of
        /// type T, or null if there is none.
        /// </summary>
        private RadButton GetRadButton<T>()
        {
            var undo =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Command is T));
            return undo;
        }
        
        /// <summary>
        /// Sets the flag while a tool is still in use, before any commit; if the editor or its
        /// executing tool is null, the comparison with true is false and nothing changes.
        /// </summary>
        private void ImageEditor_MouseMove(object sender, MouseEventArgs e)
        {
            if (this.ImageEditor.ImageEditor?.ExecutingTool?.IsDirty == true)
            {
                ((ImageEditorViewModel)this.DataContext).EditorImageHasChanges = true;
            }
        }
        
        /// <summary>
        /// Outside the designer, offers the open callout, sets the open and save tooltips, swaps
        /// the save icon and subscribes to the save button's enabled changes.
        /// </summary>
        private void RadOutlookBar_Loaded(object sender, RoutedEventArgs e)
        {
            if (LicenseManager.UsageMode == LicenseUsageMode.Designtime)
            {
                return;
            }

            ShowOpenImageButtonCallout();

            var openButton = this.GetOpenButton();
            openButton.ToolTip = "Add New Image...";

            var saveButton = this.GetSaveButton();
            saveButton.IsEnabledChanged += this.Button_IsEnabledChanged;
            saveButton.ToolTip = "Apply changes";
            
            var saveImage =
                saveButton.Content as Image;
            // The icon is replaced only when the button's content is an Image; any other content
            // is kept.
            if (saveImage != null)
            {
                saveImage.Source = new BitmapImage(new Uri("/Pelviria.Pro.WPF;component/Images/16/check_16.png", UriKind.Relative));
            }
        }

        /// <summary>
        /// Matched by reference to the control's own OpenCommand, unlike GetRadButton, which
        /// matches by command type.
        /// </summary>
        private RadButton GetOpenButton()
        {
            var openButton =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Command == this.ImageEditor.OpenCommand));
            return openButton;
        }

        private RadButton GetSaveButton()
        {
            var saveButton =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Command == this.ImageEditor.SaveCommand));
            return saveButton;
        }

        /// <summary>
        /// Shows the open-image hint only if it has not been shown by this view and its id is not
        /// ignored; the flag is set before the hint is shown.
        /// </summary>
        private void ShowOpenImageButtonCallout()
        {
            if (this.ImageOpenButtonCalloutShown)
            {
                return;
            }
            if (((ImageEditorViewModel)this.DataContext).User.IsDialogueIgnored(OpenImageCalloutId))
            {
                return;
            }
            this.ImageOpenButtonCalloutShown = true;
            var button =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Command == this.ImageEditor.OpenCommand));

            var callout = new Classes.Callouts.GenericCallout();
            callout.ShowGeneric(this, button, "You can add a new image to this product by clicking the 'Open Image' button...",
                OpenImageCalloutId,
                260, 105);
        }

        /// <summary>
        /// Same pattern as the open callout, reached when the save button becomes enabled.
        /// </summary>
        private void ShowSaveImageButtonCallout()
        {
            if (this.ImageSaveButtonCalloutShown)
            {
                return;
            }
            if (((ImageEditorViewModel)this.DataContext).User.IsDialogueIgnored(SaveImageCalloutId))
            {
                return;
            }
            this.ImageSaveButtonCalloutShown = true;
            var button =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Command == this.ImageEditor.SaveCommand));

            var callout = new Classes.Callouts.GenericCallout();
            callout.ShowGeneric(this, button, "When you are done editing your image, click the 'Apply changes' button...",
                SaveImageCalloutId,
                260, 105);
        }

        /// <summary>
        /// Reached when the pan tool starts; the button is found by a caption of exactly "Pan". If
        /// no such button exists, the flag stays set, so the search is not repeated.
        /// </summary>
        private void ShowPanToolButtonCallout()
        {
            if (this.ShowPanToolButtonCalloutShown)
            {
                return;
            }
            if (((ImageEditorViewModel)this.DataContext).User.IsDialogueIgnored(PanToolCalloutId))
            {
                return;
            }
            this.ShowPanToolButtonCalloutShown = true;
            var panToolButton =
                (this.ImageEditor.ChildrenOfType<RadButton>()
                    .FirstOrDefault(b => b.Content.ToString()== "Pan"));
            if (panToolButton == null)
            {
                return;
            }

            var callout = new Classes.Callouts.GenericCallout();
            callout.ShowGeneric(this, panToolButton, "The Pan tool allows you to drag the Image Preview around when zoomed in...", 
                PanToolCalloutId,
                260, 105);
        }

        private void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {
            
        }
    }

    /// <summary>
    /// Returns British spellings for six Telerik image-editor keys, with both invert-colours keys
    /// and both border-colour keys sharing one text; any other key falls through to the base
    /// lookup.
    /// </summary>
    public class CustomLocalizationManager : LocalizationManager
    {
        public override string GetStringOverride(string key)
        {
            switch (key)
            {
                case "ImageEditor_DrawTool_BrushColor":
                    return "Brush Colour";
                case "ImageEditor_BorderColor":
                    return "Border Colour";
                case "ImageEditor_Effect_InvertColors":
                    return "Invert Colours";
                case "ImageEditor_SelectionTool_InvertColors":
                    return "Invert Colours";
                case "ImageEditor_ShapeTool_BorderColor":
                    return "Border Colour";
                case "ImageEditor_TextColor":
                    return "Text Colour";
            }

            return base.GetStringOverride(key);
        }
    }
}

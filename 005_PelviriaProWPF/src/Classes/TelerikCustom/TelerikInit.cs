/*
 * Configures Telerik rich text box composition. The composition catalog is replaced with an
 * explicit list of types, and document format providers are registered by hand instead of
 * discovered.
 */
using System.ComponentModel.Composition.Hosting;
using Telerik.Windows.Controls.RichTextBoxUI;
using Telerik.Windows.Controls.RichTextBoxUI.Dialogs;
using Telerik.Windows.Documents.FormatProviders;
using Telerik.Windows.Documents.FormatProviders.Html;
using Telerik.Windows.Documents.Proofing;
using Telerik.Windows.Documents.UI.Extensibility;

namespace Pelviria.Pro.WPF.Classes.TelerikCustom
{
    public static class TelerikInit
    {
        public static void Init()
        {
            // Only the listed types are available to composition. Any toolbar, dictionary or
            // dialog left out here will not be found by the rich text box, so new ones must be
            // added to this list.
            RadCompositionInitializer.Catalog = new TypeCatalog(
            typeof (HtmlFormatProvider),

            // richtextbox controls
            typeof(SelectionMiniToolBar),
            typeof(ImageMiniToolBar),
            typeof(ContextMenu),
            typeof(RadEn_USDictionary),

            // richtextbox dialogs
            typeof(CodeFormattingDialog),
            typeof(EditCustomDictionaryDialog),
            typeof(FindReplaceDialog),
            typeof(FontPropertiesDialog),
            typeof(InsertDateTimeDialog),
            typeof(InsertTableDialog),
            typeof(ManageStylesDialog),
            typeof(RadInsertHyperlinkDialog),
            typeof(RadInsertSymbolDialog),
            typeof(RadParagraphPropertiesDialog),
            typeof(SetNumberingValueDialog),
            typeof(SpellCheckingDialog),
            typeof(StyleFormattingPropertiesDialog),
            typeof(TableBordersDialog),
            typeof(TablePropertiesDialog),
            typeof(PasteOptionsPopup),
            typeof(CheckBoxPropertiesDialog),
            typeof(DatePickerPropertiesDialog),
            typeof(DropDownListPropertiesDialog),
            typeof(PlainTextPropertiesDialog),
            typeof(RichTextPropertiesDialog));

            // do not load the Telerik format providers
            DocumentFormatProvidersManager.AutomaticallyLoadFormatProviders = false;
            
            // With automatic loading off, this makes HTML the only format provider registered
            // here.
            DocumentFormatProvidersManager.RegisterFormatProvider(new HtmlFormatProvider());
        }
    }
}

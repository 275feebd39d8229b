/*
 * Editor window bound to a ConstantTotalEditorViewModel. The preview key-up handler checks the
 * text typed into a RadNumericUpDown against the control's Maximum and Minimum and warns with a
 * message box.
 */
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Generic.ConstantTotaliser
{
	/// <summary>
	/// Interaction logic for ConstantTotalEditorView.xaml
	/// </summary>
	public partial class ConstantTotalEditorView : Window
	{
		public ConstantTotalEditorViewModel ViewModel { get; set; }

		public ConstantTotalEditorView()
		{
			InitializeComponent();
		}

		public ConstantTotalEditorView(ConstantTotalEditorViewModel viewModel)
		{
			InitializeComponent();
			ViewModel = viewModel;
			// Both ViewModel and DataContext point at the same instance, so the bindings and the
			// code-behind share its state.
			DataContext = viewModel;

		}

		private void RadNumericUpDown_KeyUp(object sender, KeyEventArgs e)
		{
		}

		private void RadNumericUpDown_OnPreviewKeyDown(object sender, KeyEventArgs e)
		{
		}

		/// <summary>
		/// Reads the inner TextBox text instead of the control's Value, so it checks what was typed
		/// before the control commits it. For example, with Maximum 100, typing 150 parses to 150
		/// and shows the "less than or equal to 100" message.
		/// </summary>
		private void RadNumericUpDown_OnPreviewKeyUp(object sender, KeyEventArgs e)
		{
			var radNumericUpDown = (RadNumericUpDown)sender;
			e.Key
				.ToString()
				.Remove(0, 1); //Remove D and only keep numbers from key value string
			double numericValue;
			var isValueNumeric =
				double.TryParse(radNumericUpDown.FindChildByType<System.Windows.Controls.TextBox>().Text, out numericValue);

			// Empty or non-numeric text gets no message.
			if (!isValueNumeric) return;

			if (numericValue > radNumericUpDown.Maximum)
			{
				MessageBox.Show(string.Format("Value must be less than or equal to {0}!", radNumericUpDown.Maximum)
					, "Invalid Value"
					, MessageBoxButton.OK
					, MessageBoxImage.Hand);
			}
			// This check is separate from the Maximum check, not an else.
			if (numericValue < radNumericUpDown.Minimum)
			{
				MessageBox.Show("Value must be greater than zero!",
					"Invalid Value"
					, MessageBoxButton.OK
					, MessageBoxImage.Hand);
			}
		}
	}
}

/*
 * Code-behind for the purchase receiving window, which reads a keyboard-wedge barcode scanner as
 * ordinary key presses. Window_PreviewKeyDown turns each key into a character through KeyToChar
 * and collects it in KeyBuffer. Return hands the buffer to the view model's SearchForBarcode and
 * empties it, and Left Shift toggles multiple scan mode. When the view model raises
 * OnPurchaseDetailReceivedFocus, the window opens a grid cell for editing, and finishing any cell
 * edit clears KeyBuffer.
 */
using System;
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Views.Purchases.Receiver
{
    /// <summary>
    ///     Interaction logic for PurchaseReceiverView.xaml
    /// </summary>
    public partial class PurchaseReceiverView : Window
    {
        public PurchaseReceiverView()
        {
            InitializeComponent();
        }

        public PurchaseReceiverView(PurchaseReceiverViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
            // Only this constructor subscribes, so a window built with the parameterless
            // constructor never reacts to the focus request.
            ViewModel.OnPurchaseDetailReceivedFocus += ViewModelOnOnPurchaseDetailReceivedFocus;
        }

        public PurchaseReceiverViewModel ViewModel { get; set; }

        private void Control_OnPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
           
        }

        private void ReceivedAll_OnClick(object sender, RoutedEventArgs e)
        {
            ViewModel.ToggleReceivedAll();
        }

        private void PurchaseDetailsGrid_CellEditEnded(object sender, GridViewCellEditEndedEventArgs e)
        {
            // Keys typed into a grid cell also reach Window_PreviewKeyDown and land in KeyBuffer,
            // so ending the edit discards them before the next scan.
            KeyBuffer = string.Empty;
        }

        /// <summary>
        /// Acts as a keyboard-wedge barcode reader: every key press in the window is appended to
        /// KeyBuffer until Return submits it. Keys that map to no character are not added to the buffer.
        /// </summary>
        private void Window_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.LeftShift:
                    // Pending cell edits are committed before the mode flips, so a value typed in
                    // a cell is kept rather than dropped when the selection is cleared.
                    PurchaseDetailsGrid.CommitEdit();
                    ViewModel.IsMultipleScanMode = !ViewModel.IsMultipleScanMode;

                    // Leaving multiple scan mode clears the grid selection and moves focus off the
                    // grid to the element named MainWindow.
                    if (!ViewModel.IsMultipleScanMode)
                    {
                        PurchaseDetailsGrid.SelectedCells.Clear();
                        FocusManager.SetFocusedElement(this, MainWindow);
                    }
                    // Left Shift returns here, so it never reaches KeyToChar and adds nothing to
                    // the buffer; Right Shift falls through and maps to '\0'.
                    return;
                case Key.Return:
                    // Return submits whatever has been collected: a scan of ABC123 followed by
                    // Return calls SearchForBarcode("ABC123") and then starts a new empty buffer.
                    ViewModel.SearchForBarcode(KeyBuffer);
                    KeyBuffer = string.Empty;
                    return;
            }

            var keyChar = KeyToChar(e.Key);
            // '\0' marks keys without a character, which are dropped. KeyBuffer starts as null,
            // and C# string concatenation treats null as empty, so the first key gives a
            // one-character string.
            if (keyChar != '\0')
            {
                KeyBuffer += keyChar;
            }
        }

        private void ViewModelOnOnPurchaseDetailReceivedFocus(object sender, EventArgs e)
        {
            // Index 3 is the fourth selected cell, so at least four cells must be selected when
            // the event fires or the index is out of range. That cell becomes current and enters
            // edit mode.
            var cell = PurchaseDetailsGrid.SelectedCells[3];
            PurchaseDetailsGrid.CurrentCellInfo = cell;
            PurchaseDetailsGrid.BeginEdit();

        }

        /// <summary>
        /// Holds the characters of the barcode being scanned; written by Window_PreviewKeyDown and
        /// emptied on Return and at the end of each cell edit.
        /// </summary>
        public string KeyBuffer { get; set; }

        /// <summary>
        /// Maps a WPF Key to the character it would type, using the Shift and Caps Lock state read
        /// at call time rather than the event's own modifiers. Returns '\0' for any key with no
        /// mapping.
        /// </summary>
        private char KeyToChar(Key key)
        {
            // Alt and Ctrl chords are shortcuts rather than text, so they yield '\0' and are not
            // buffered.
            if (Keyboard.IsKeyDown(Key.LeftAlt) ||
                Keyboard.IsKeyDown(Key.RightAlt) ||
                Keyboard.IsKeyDown(Key.LeftCtrl) ||
                Keyboard.IsKeyDown(Key.RightCtrl))
            {
                return '\0';
            }

            var capsLockToggled = Console.CapsLock;
            var shiftKeyPressed = Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift);
            // Caps Lock and Shift cancel each other for letters: with Caps Lock on and Shift held,
            // upperCaseEnabled is false, so Key.A returns 'a'.
            var upperCaseEnabled = (capsLockToggled && !shiftKeyPressed) || (!capsLockToggled && shiftKeyPressed);

            switch (key)
            {
                case Key.Return:
                    return '\n';
                case Key.A:
                    return !upperCaseEnabled ? 'a' : 'A';
                case Key.B:
                    return !upperCaseEnabled ? 'b' : 'B';
                case Key.C:
                    return !upperCaseEnabled ? 'c' : 'C';
                case Key.D:
                    return !upperCaseEnabled ? 'd' : 'D';
                case Key.E:
                    return !upperCaseEnabled ? 'e' : 'E';
                case Key.F:
                    return !upperCaseEnabled ? 'f' : 'F';
                case Key.G:
                    return !upperCaseEnabled ? 'g' : 'G';
                case Key.H:
                    return !upperCaseEnabled ? 'h' : 'H';
                case Key.I:
                    return !upperCaseEnabled ? 'i' : 'I';
                case Key.J:
                    return !upperCaseEnabled ? 'j' : 'J';
                case Key.K:
                    return !upperCaseEnabled ? 'k' : 'K';
                case Key.L:
                    return !upperCaseEnabled ? 'l' : 'L';
                case Key.M:
                    return !upperCaseEnabled ? 'm' : 'M';
                case Key.N:
                    return !upperCaseEnabled ? 'n' : 'N';
                case Key.O:
                    return !upperCaseEnabled ? 'o' : 'O';
                case Key.P:
                    return !upperCaseEnabled ? 'p' : 'P';
                case Key.Q:
                    return !upperCaseEnabled ? 'q' : 'Q';
                case Key.R:
                    return !upperCaseEnabled ? 'r' : 'R';
                case Key.S:
                    return !upperCaseEnabled ? 's' : 'S';
                case Key.T:
                    return !upperCaseEnabled ? 't' : 'T';
                case Key.U:
                    return !upperCaseEnabled ? 'u' : 'U';
                case Key.V:
                    return !upperCaseEnabled ? 'v' : 'V';
                case Key.W:
                    return !upperCaseEnabled ? 'w' : 'W';
                case Key.X:
                    return !upperCaseEnabled ? 'x' : 'X';
                case Key.Y:
                    return !upperCaseEnabled ? 'y' : 'Y';
                case Key.Z:
                    return !upperCaseEnabled ? 'z' : 'Z';
                // Digit and symbol keys use Shift alone and ignore Caps Lock; the shifted symbols
                // follow a UK layout, e.g. Shift+2 gives '"' and Shift+3 gives '£'.
                case Key.D0:
                    return !shiftKeyPressed ? '0' : ')';
                case Key.D1:
                    return !shiftKeyPressed ? '1' : '!';
                case Key.D2:
                    return !shiftKeyPressed ? '2' : '"';
                case Key.D3:
                    return !shiftKeyPressed ? '3' : '£';
                case Key.D4:
                    return !shiftKeyPressed ? '4' : '$';
                case Key.D5:
                    return !shiftKeyPressed ? '5' : '%';
                case Key.D6:
                    return !shiftKeyPressed ? '6' : '^';
                case Key.D7:
                    return !shiftKeyPressed ? '7' : '&';
                case Key.D8:
                    return !shiftKeyPressed ? '8' : '*';
                case Key.D9:
                    return !shiftKeyPressed ? '9' : '(';
                case Key.OemPlus:
                    return !shiftKeyPressed ? '=' : '+';
                case Key.OemMinus:
                    return !shiftKeyPressed ? '-' : '_';
                case Key.Oem2:
                    return !shiftKeyPressed ? '/' : '?';
                case Key.OemComma:
                    return !shiftKeyPressed ? ',' : '<';
                case Key.OemPeriod:
                    return !shiftKeyPressed ? '.' : '>';
                case Key.Oem4:
                    return !shiftKeyPressed ? '[' : '{';
                case Key.Oem7:
                    return !shiftKeyPressed ? '\'' : '@';
                case Key.Oem1:
                    return !shiftKeyPressed ? ';' : ':';
                case Key.Oem3:
                    return !shiftKeyPressed ? '`' : '~';
                case Key.Oem5:
                    return !shiftKeyPressed ? '\\' : '|';
                case Key.Oem6:
                    return !shiftKeyPressed ? ']' : '}';
                case Key.Tab:
                    return '\t';
                case Key.Space:
                    return ' ';
                // Numeric keypad keys give fixed characters regardless of Shift.
                case Key.NumPad0:
                    return '0';
                case Key.NumPad1:
                    return '1';
                case Key.NumPad2:
                    return '2';
                case Key.NumPad3:
                    return '3';
                case Key.NumPad4:
                    return '4';
                case Key.NumPad5:
                    return '5';
                case Key.NumPad6:
                    return '6';
                case Key.NumPad7:
                    return '7';
                case Key.NumPad8:
                    return '8';
                case Key.NumPad9:
                    return '9';
                case Key.Subtract:
                    return '-';
                case Key.Add:
                    return '+';
                case Key.Decimal:
                    return '.';
                case Key.Divide:
                    return '/';
                case Key.Multiply:
                    return '*';
                // Any other key, including function, navigation and modifier keys, maps to '\0'.
                default:
                    return '\0';
            }
        }

  
    }
}

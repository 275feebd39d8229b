/*
 * A modal picker that lists company connections from a Connections collection and lets the user
 * choose one with the mouse, the OK button or the keyboard. The choice is handed back through
 * SelectedConnection with DialogResult true. Conns must be set before the window loads, and
 * Window_Loaded then preselects the default connection. Window_PreviewKeyDown intercepts keys
 * before the list box sees them: digits 1 to 9 jump to a position, letters cycle through companies
 * whose names start with that letter, and Up and Down move one step without wrapping. Letter
 * cycling keeps its state in _matches and _currentMatchIndex between presses, and KeyToChar turns
 * the pressed key into the letter used for matching.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using Pelviria.Pro.WPF.Connections;
using Pelviria.Pro.WPF.Security;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Unity;

namespace Pelviria.Pro.WPF.Views.Connections
{
    public partial class ConnectionPicker : Window
    {
        /// <summary>
        /// Position within _matches of the connection last selected by a letter key; it advances on
        /// each repeat of the same letter and resets to 0 when a new letter builds a new match
        /// list.
        /// </summary>
        private int _currentMatchIndex;
        /// <summary>
        /// Connections whose company name starts with the last letter typed, compared
        /// case-insensitively; it starts empty, so the first letter pressed always builds a fresh
        /// list.
        /// </summary>
        private List<Connection> _matches = new List<Connection>();

        /// <summary>
        /// Leaves Conns null, so the caller must set Conns before showing the window or
        /// Window_Loaded throws.
        /// </summary>
        public ConnectionPicker(Pelviria.Pro.WPF.Security.User user)
        {
            InitializeComponent();
            User = user;
        }

        public ConnectionPicker(Pelviria.Pro.WPF.Security.User user, Pelviria.Pro.WPF.Connections.Connections Conns)
        {
            // Conns and DataContext are set before InitializeComponent, so bindings created while
            // the XAML loads already see the collection.
            this.Conns = Conns;
            DataContext = Conns;
            User = user;
            InitializeComponent();
        }

        public Pelviria.Pro.WPF.Connections.Connections Conns { get; set; }
        public Connection SelectedConnection { get; set; }

        public Pelviria.Pro.WPF.Security.User User { get; set; }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Guards the single-argument constructor path, where nothing has supplied Conns.
            if (Conns == null)
            {
                throw new Exception("Connections must be initialised before you can show this form!");
            }

            var defaultCompany = Conns.DefaultConnection();

            // When DefaultConnection returns null the list opens with no selection, and OK shows
            // its prompt until the user picks one.
            if (defaultCompany != null)
            {
                lbCompanies.SelectedItem = defaultCompany;
            }
        }

        private void lvCompanies_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // A double-click closes without the empty-selection check that btnOK_Click makes, so
            // SelectedConnection is whatever the list has selected at that moment, possibly null.
            CloseAndReturnConnection();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            if (lbCompanies.SelectedItems.Count == 0)
            {
                MessageBox.Show("Please select a company to open");
                return;
            }

            CloseAndReturnConnection();
        }

        private void CloseAndReturnConnection()
        {
            // Copies the list selection into SelectedConnection before closing, so the value is
            // still there for the caller to read after the dialog closes.
            SelectedConnection = (Connection) lbCompanies.SelectedItem;
            // Setting DialogResult only works on a window opened with ShowDialog; WPF throws
            // otherwise.
            DialogResult = true;
            Close();
        }

        private void btnConnectionManager_Click(object sender, RoutedEventArgs e)
        {
            // Resolves the view factory from the Unity container at click time and opens the
            // connection manager non-modally over the same Conns collection, so the picker stays
            // open beside it.
            var viewFactory = IoC.Container.Resolve<IViewFactory>();

            viewFactory.CreateConnectionManagerView(Conns, 0).Show();
        }

        private void ShowOnlyActiveConnectionsFilter(object sender, FilterEventArgs e)
        {
            // Items that are not Connection objects keep their default acceptance; connections are
            // shown only when IsActive is true.
            if (e.Item is Connection conn)
            {
                e.Accepted = conn.IsActive;
            }
        }

        private void lbCompanies_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
        }

        private bool HasExistingMatches(string matchLetter)
        {
            // True when the current match list already holds a name starting with the letter,
            // which is how a repeated letter is told apart from a new one.
            return _matches.Any(x => x.CompanyName.ToLower().StartsWith(matchLetter.ToLower()));
        }

        private void GetMatches(string matchLetter)
        {
            // Searches the whole Conns collection in its own order, lowercasing both sides so that
            // A and a give the same list.
            _matches = Conns.Where(x => x.CompanyName.ToLower().StartsWith(matchLetter.ToLower())).ToList();
        }

        private void Window_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key >= Key.D1 && e.Key <= Key.D9)
            {
                // Digit keys D1 to D9 map to list indexes 0 to 8: pressing 3 gives Key.D3 - Key.D1
                // = 2, the third item.
                var number = e.Key - Key.D1;
                if (number > Conns.Count)
                {
                    return;
                }
                lbCompanies.SelectedIndex = number;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem);
                // Marking the key handled stops the list box from also acting on it after this
                // preview handler has moved the selection.
                e.Handled = true;
            }

            // Example with names Acme, Alpha and Beta: the first A builds [Acme, Alpha] and
            // selects Acme, a second A moves to index 1 (Alpha), and a third wraps to 0 (Acme). B
            // then finds no B name in that list, so it rebuilds the list as [Beta].
            if (e.Key >= Key.A && e.Key <= Key.Z)
            {

                // Stays null when no company starts with the letter; the key is then left
                // unhandled and the selection does not move.
                Connection conn = null;

                if (!HasExistingMatches(KeyToChar(e.Key).ToString()))
                {
                    _currentMatchIndex = 0;
                    GetMatches(KeyToChar(e.Key).ToString());
                    if (_matches.Any())
                    {
                        conn = _matches.First();
                    }
                }
                else
                {
                    _currentMatchIndex++;
                    // Wraps back to the first match after the last one, so repeated presses of one
                    // letter cycle without end.
                    if (_currentMatchIndex == _matches.Count)
                    {
                        _currentMatchIndex = 0;
                    }

                    conn = _matches[_currentMatchIndex];
                }

                if (conn == null)
                {
                    return;
                }

                lbCompanies.SelectedItem = conn;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem);
                e.Handled = true;
            }

            if (e.Key == Key.Up)
            {
                // Stops at the top instead of wrapping; with nothing selected, SelectedIndex is -1
                // and Up does nothing.
                if (lbCompanies.SelectedIndex <= 0) return;
                lbCompanies.SelectedIndex = lbCompanies.SelectedIndex - 1;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem);
                e.Handled = true;
            }

            if (e.Key == Key.Down)
            {
                // Stops at the last item instead of wrapping; with nothing selected the index is
                // -1, so Down selects the first item, unless the collection is empty and -1 equals
                // Count - 1.
                if (lbCompanies.SelectedIndex == Conns.Count - 1) return;
                lbCompanies.SelectedIndex = lbCompanies.SelectedIndex + 1;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem);
                e.Handled = true;
            }
        }

        /// <summary>
        /// Converts a key, together with the current Shift, Caps Lock, Alt and Ctrl state, into the
        /// character it would type, or '\0' for keys it does not map.
        /// </summary>
        public char KeyToChar(Key key)
        {
            //if either alt or ctrl is pressed, return the null character
            if (Keyboard.IsKeyDown(Key.LeftAlt) || Keyboard.IsKeyDown(Key.RightAlt) ||
                Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl)) return '\0';

            // Console.CapsLock reads the Caps Lock toggle and Keyboard.IsKeyDown reads the live
            // key state, so the result depends on the moment of the call rather than on the event
            // that produced the key.
            var isCapsOn = Console.CapsLock;
            var isShiftKeysDown = Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift);
            // isLetter is true when exactly one of Caps Lock and Shift is active; Caps on with
            // Shift held gives lower case, as does neither.
            var isLetter = isCapsOn && !isShiftKeysDown // The caps is on but the shift key is not down
                           || !isCapsOn && isShiftKeysDown; // or the caps is off but the shift key is down.

            switch (key)
            {
                case Key.Return: //newline
                    return '\n';
                case Key.A:
                    return !isLetter ? 'a' : 'A';
                case Key.B:
                    return !isLetter ? 'b' : 'B';
                case Key.C:
                    return !isLetter ? 'c' : 'C';
                case Key.D:
                    return !isLetter ? 'd' : 'D';
                case Key.E:
                    return !isLetter ? 'e' : 'E';
                case Key.F:
                    return !isLetter ? 'f' : 'F';
                case Key.G:
                    return !isLetter ? 'g' : 'G';
                case Key.H:
                    return !isLetter ? 'h' : 'H';
                case Key.I:
                    return !isLetter ? 'i' : 'I';
                case Key.J:
                    return !isLetter ? 'j' : 'J';
                case Key.K:
                    return !isLetter ? 'k' : 'K';
                case Key.L:
                    return !isLetter ? 'l' : 'L';
                case Key.M:
                    return !isLetter ? 'm' : 'M';
                case Key.N:
                    return !isLetter ? 'n' : 'N';
                case Key.O:
                    return !isLetter ? 'o' : 'O';
                case Key.P:
                    return !isLetter ? 'p' : 'P';
                case Key.Q:
                    return !isLetter ? 'q' : 'Q';
                case Key.R:
                    return !isLetter ? 'r' : 'R';
                case Key.S:
                    return !isLetter ? 's' : 'S';
                case Key.T:
                    return !isLetter ? 't' : 'T';
                case Key.U:
                    return !isLetter ? 'u' : 'U';
                case Key.V:
                    return !isLetter ? 'v' : 'V';
                case Key.W:
                    return !isLetter ? 'w' : 'W';
                case Key.X:
                    return !isLetter ? 'x' : 'X';
                case Key.Y:
                    return !isLetter ? 'y' : 'Y';
                case Key.Z:
                    return !isLetter ? 'z' : 'Z';
                // Digit-row and punctuation keys look only at Shift and ignore Caps Lock; their
                // shifted symbols are fixed here, such as Shift+3 giving '£', and do not follow
                // the active keyboard layout.
                case Key.D0:
                    return !isShiftKeysDown ? '0' : ')';
                case Key.D1:
                    return !isShiftKeysDown ? '1' : '!';
                case Key.D2:
                    return !isShiftKeysDown ? '2' : '"';
                case Key.D3:
                    return !isShiftKeysDown ? '3' : '£';
                case Key.D4:
                    return !isShiftKeysDown ? '4' : '$';
                case Key.D5:
                    return !isShiftKeysDown ? '5' : '%';
                case Key.D6:
                    return !isShiftKeysDown ? '6' : '^';
                case Key.D7:
                    return !isShiftKeysDown ? '7' : '&';
                case Key.D8:
                    return !isShiftKeysDown ? '8' : '*';
                case Key.D9:
                    return !isShiftKeysDown ? '9' : '(';
                case Key.OemPlus:
                    return !isShiftKeysDown ? '=' : '+';
                case Key.OemMinus:
                    return !isShiftKeysDown ? '-' : '_';
                case Key.Oem2:
                    return !isShiftKeysDown ? '/' : '?';
                case Key.OemComma:
                    return !isShiftKeysDown ? ',' : '<';
                case Key.OemPeriod:
                    return !isShiftKeysDown ? '.' : '>';
                case Key.Oem4:
                    return !isShiftKeysDown ? '[' : '{';
                case Key.Oem7:
                    return !isShiftKeysDown ? '\'' : '@';
                case Key.Oem1:
                    return !isShiftKeysDown ? ';' : ':';
                case Key.Oem3:
                    return !isShiftKeysDown ? '`' : '~';
                case Key.Oem5:
                    return !isShiftKeysDown ? '\\' : '|';
                case Key.Oem6:
                    return !isShiftKeysDown ? ']' : '}';
                case Key.Tab:
                    return '\t';
                case Key.Space:
                    return ' ';
                // Numeric keypad keys always give their digit or operator, without checking Shift
                // or Num Lock.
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
                // Any other key yields '\0', the same value returned when Alt or Ctrl is held.
                default:
                    return '\0';
            }
        }
    }
}

/*
 * Window for browsing and maintaining a Connections collection, which is bound as DataContext and
 * listed in lbCompanies. Selecting an entry enables the delete and set-default buttons, discovery
 * runs two modal dialogs on the same collection and then sorts it, and an empty-list notice is
 * shown when the count is zero. A preview key handler jumps to the first nine entries by digit,
 * cycles through companies by initial letter using _matches and _currentMatchIndex, and steps with
 * the arrow keys.
 */
using Pelviria.Pro.WPF.Connections;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.Views.Connections
{
    /// <summary>
    /// Interaction logic for ConnectionManagerView.xaml
    /// </summary>
    public partial class ConnectionManagerView : Window
    {
        /// <summary>
        /// Supplied by the caller or created in the constructor; delete, default and discovery act
        /// on it directly, so a caller that passed it in sees those changes.
        /// </summary>
        private readonly WPF.Connections.Connections _conns;

        /// <summary>
        /// Connections whose company name starts with the last letter typed, case-insensitively;
        /// kept between key presses so repeated presses of the same letter cycle through it.
        /// </summary>
        private List<Connection> _matches = new List<Connection>();
        /// <summary>
        /// Position in _matches of the current letter match; reset to 0 whenever a new letter
        /// builds a new list.
        /// </summary>
        private int _currentMatchIndex;
        public ConnectionManagerView(WPF.Connections.Connections conns = null)
        {
            if (conns == null) { _conns = new WPF.Connections.Connections(); }
            else { _conns = conns; }

            InitializeComponent();

            //Bind
            DataContext = _conns;

            // Checked only at construction here; later changes update the notice in the discovery
            // and delete handlers.
            if (_conns.Count == 0) { tbNoConnections.Visibility = Visibility.Visible; }
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (_conns == null) { throw new Exception("Connections must be initialised before you can show this form!"); }
        }

        private void lbCompanies_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var sel = (Connection)lbCompanies.SelectedItem;
            if (sel == null) { return; }
            // Delete is allowed for any selection, but Default only for a connection that is
            // neither already default nor hidden.
            btnDelete.IsEnabled = true;
            btnDefault.IsEnabled = !sel.DefaultConnection && !sel.Hidden;
        }

        private void btnDefault_Click(object sender, RoutedEventArgs e)
        {
            var sel = (Connection)lbCompanies.SelectedItem;
            _conns.SetDefaultConnection(sel);
            btnDefault.IsEnabled = false;
        }

        private void btnDiscover_Click(object sender, RoutedEventArgs e)
        {
            // Buttons are turned off before discovery and only re-enabled by a new selection; the
            // empty notice is hidden and re-shown below only if the collection is still empty.
            btnDefault.IsEnabled = false;
            btnDelete.IsEnabled = false;
            tbNoConnections.Visibility = Visibility.Hidden;
            var disc = new RemoteDiscoveryView(_conns);
            disc.ShowDialog();
            // The progress dialog opens only after the remote discovery dialog closes, both
            // working on the same collection, which is sorted once they are done.
            new DiscoveryProgressView(_conns).ShowDialog();
            _conns.Sort();
            if (_conns.Count == 0)
            {
                tbNoConnections.Visibility = Visibility.Visible;
            }
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var result = MessageBox.Show("Are you sure you want to DELETE the selected Connection?", "Delete Connection", MessageBoxButton.YesNo, MessageBoxImage.Question);
            if (result == MessageBoxResult.Yes)
            {
                _conns.Delete((Connection)lbCompanies.SelectedItem);
                btnDefault.IsEnabled = false;
                btnDelete.IsEnabled = false;
            }
            // This check runs whether or not the user confirmed, so answering No leaves the
            // buttons and notice as they were unless the list was already empty.
            if (_conns.Count == 0)
            {
                tbNoConnections.Visibility = Visibility.Visible;
            }
        }

        private bool HasExistingMatches(string matchLetter)
        {
            // Tests the existing _matches, not the full collection, so it tells whether the typed
            // letter belongs to the current cycle; with an empty _matches it is always false.
            return _matches.Any(x => x.CompanyName.ToLower().StartsWith(matchLetter.ToLower()));
        }

        private void GetMatches(string matchLetter)
        {
            // Rebuilds _matches in collection order, comparing lowercased names so Shift and Caps
            // Lock make no difference.
            _matches = _conns.Where(x => x.CompanyName.ToLower().StartsWith(matchLetter.ToLower())).ToList();
        }

        private void Window_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            //Accept numbers selections
            if (e.Key >= Key.D1 && e.Key <= Key.D9)
            {
                // Key.D1 to Key.D9 are consecutive, so subtracting Key.D1 gives a zero-based
                // index: pressing 3 selects the third entry, index 2.
                var idx = e.Key - Key.D1;
                // A digit beyond the list length is ignored and left unhandled.
                if (idx >= _conns.Count) { return; }
                lbCompanies.SelectedIndex = idx;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem); ;
                // Setting Handled in this preview handler stops the key reaching lbCompanies' own
                // keyboard handling.
                e.Handled = true;
                return;
            }

            //Accept letter selections
            if (e.Key >= Key.A && e.Key <= Key.Z)
            {
                //If new
                Connection match = null;
                // A letter outside the current cycle starts a new search; one that matches it
                // advances the cycle.
                if (!HasExistingMatches(KeyToChar(e.Key).ToString()))
                {
                    _currentMatchIndex = 0;
                    GetMatches(KeyToChar(e.Key).ToString());
                    if (_matches.Any()) { match = _matches.First(); }
                }
                else //Cycle results
                {
                    // With three matches, successive presses select indexes 0, 1, 2 and then wrap
                    // to 0 because the increment reaches Count.
                    if (++_currentMatchIndex == _matches.Count) { _currentMatchIndex = 0; }
                    match = _matches[_currentMatchIndex];
                }

                // No company starts with the letter, so the key is left unhandled.
                if (match == null) { return; }

                lbCompanies.SelectedItem = match;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem); ;
                e.Handled = true;
                return;
            }

            //Up arrow
            if (e.Key == Key.Up)
            {
                // Index 0, or -1 when nothing is selected, leaves the selection alone and the key
                // unhandled.
                if (lbCompanies.SelectedIndex <= 0) { return; }
                lbCompanies.SelectedIndex = lbCompanies.SelectedIndex - 1;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem); ;
                e.Handled = true;
                return;
            }
            if (e.Key == Key.Down)
            {
                // At the last entry nothing moves; with nothing selected, -1 plus one selects the
                // first entry, and on an empty list -1 equals Count - 1 so the key is ignored.
                if (lbCompanies.SelectedIndex == (_conns.Count - 1)) { return; }
                lbCompanies.SelectedIndex = lbCompanies.SelectedIndex + 1;
                lbCompanies.ScrollIntoView(lbCompanies.SelectedItem); ;
                e.Handled = true;
                return;
            }
        }
        /// <summary>
        /// Translates a key to the character it types, or '\0' for keys it does not map and
        /// whenever Alt or Ctrl is held.
        /// </summary>
        public char KeyToChar(Key key)
        {
            //Don't handle control events
            if (Keyboard.IsKeyDown(Key.LeftAlt) || Keyboard.IsKeyDown(Key.RightAlt) || Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl))
                return '\0';

            bool capsLocked = Console.CapsLock;
            bool shift = Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift);
            // Letter case is the exclusive-or of Caps Lock and Shift: Caps Lock on with Shift held
            // gives lower case, either one alone gives upper case.
            bool caps = capsLocked && !shift || !capsLocked && shift;

            switch (key)
            {
                case Key.Return:
                    return '\n';
                case Key.A:
                    return caps ? 'A' : 'a';
                case Key.B:
                    return caps ? 'B' : 'b';
                case Key.C:
                    return caps ? 'C' : 'c';
                case Key.D:
                    return caps ? 'D' : 'd';
                case Key.E:
                    return caps ? 'E' : 'e';
                case Key.F:
                    return caps ? 'F' : 'f';
                case Key.G:
                    return caps ? 'G' : 'g';
                case Key.H:
                    return caps ? 'H' : 'h';
                case Key.I:
                    return caps ? 'I' : 'i';
                case Key.J:
                    return caps ? 'J' : 'j';
                case Key.K:
                    return caps ? 'K' : 'k';
                case Key.L:
                    return caps ? 'L' : 'l';
                case Key.M:
                    return caps ? 'M' : 'm';
                case Key.N:
                    return caps ? 'N' : 'n';
                case Key.O:
                    return caps ? 'O' : 'o';
                case Key.P:
                    return caps ? 'P' : 'p';
                case Key.Q:
                    return caps ? 'Q' : 'q';
                case Key.R:
                    return caps ? 'R' : 'r';
                case Key.S:
                    return caps ? 'S' : 's';
                case Key.T:
                    return caps ? 'T' : 't';
                case Key.U:
                    return caps ? 'U' : 'u';
                case Key.V:
                    return caps ? 'V' : 'v';
                case Key.W:
                    return caps ? 'W' : 'w';
                case Key.X:
                    return caps ? 'X' : 'x';
                case Key.Y:
                    return caps ? 'Y' : 'y';
                case Key.Z:
                    return caps ? 'Z' : 'z';
                
                // Digit-row and punctuation keys follow Shift only, not Caps Lock, with symbols as
                // on a UK layout, e.g. Shift+2 gives '"' and Shift+3 gives '£'.
                case Key.D0:
                    return shift ? ')' : '0';
                case Key.D1:
                    return shift ? '!' : '1';
                case Key.D2:
                    return shift ? '"' : '2';
                case Key.D3:
                    return shift ? '£' : '3';
                case Key.D4:
                    return shift ? '$' : '4';
                case Key.D5:
                    return shift ? '%' : '5';
                case Key.D6:
                    return shift ? '^' : '6';
                case Key.D7:
                    return shift ? '&' : '7';
                case Key.D8:
                    return shift ? '*' : '8';
                case Key.D9:
                    return shift ? '(' : '9';

                case Key.OemPlus:
                    return shift ? '+' : '=';
                case Key.OemMinus:
                    return shift ? '_' : '-';

                case Key.Oem2:
                    return shift ? '?' : '/';

                case Key.OemComma:
                    return shift ? '<' : ',';
                case Key.OemPeriod:
                    return shift ? '>' : '.';
                  
                case Key.Oem4:
                    return shift ? '{' : '[';
                case Key.Oem7:
                    return shift ? '@' : '\'';
                case Key.Oem1:
                    return shift ? ':' : ';';

                case Key.Oem3:
                    return shift ? '~' : '`'; ;

                case Key.Oem5:
                    return shift ? '|' : '\\';
                case Key.Oem6:
                    return shift ? '}' : ']';
                case Key.Tab:
                    return '\t';
                case Key.Space:
                    return ' ';

                // Numeric keypad keys ignore Shift and always give the digit or operator.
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
                
                
                // Unlisted keys such as function or arrow keys give '\0'.
                default:
                    return '\0';
            }
        }
    }
}

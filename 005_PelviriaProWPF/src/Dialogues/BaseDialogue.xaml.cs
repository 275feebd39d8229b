/*
 * Dialogue window base that merges a shared style dictionary, binds its XAML to itself, and
 * supports a per-user don't-show-again choice keyed by the concrete class's full type name. On
 * Loaded it closes itself if that name is already recorded as hidden, and ticking the box records
 * the name. Left-button presses drag the window, and hyperlinks open through the shell.
 */
using System;
using System.Windows;
using System.Windows.Input;
using static IXTETOR.Users;

namespace Pelviria.Pro.WPF.Dialogues;

public class BaseDialogue : Window
{
  public BaseDialogue()
  {
    var r = new ResourceDictionary();
    r.Source =
        new Uri("pack://application:,,,/Pelviria.Pro.WPF;component/Dialogues/DialogueStyles.xaml");
    Resources.MergedDictionaries.Add(r);
    this.DataContext = this;

    // The box stays invisible unless this permission is granted; derived dialogues read the flag
    // after this constructor has run.
    if (Permissions.IsGranted(PelviriaProLoggedInUserId, "ALLOW_USER_DONT_ASK_AGAIN"))
      DontShowAgainVisible = true;
  }

  public bool DontShowAgainChecked { get; set; }
  public bool DontShowAgainVisible { get; set; }

  protected void BaseDialogue_Loaded(object sender, RoutedEventArgs e)
  {
    var dialogueHidden = IXTETOR.Users.Dialogues.DialogueHidden(PelviriaProLoggedInUserId, GetType().FullName);
  
    if (dialogueHidden)
      Close();
  }

  protected void UIElement_OnMouseDown(object sender, MouseButtonEventArgs e)
  {
    if (e.ChangedButton != MouseButton.Left)
      return;
                
    DragMove();
  }


  protected void Hyperlink_RequestNavigate(object sender, System.Windows.Navigation.RequestNavigateEventArgs e)
  {
    System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(e.Uri.AbsoluteUri) { UseShellExecute = true });
    e.Handled = true;
  }

  protected void cbDontShowAgain_Click(object sender, RoutedEventArgs e)
  {
    if (DontShowAgainChecked)
      IXTETOR.Users.Dialogues.HideDialogue(PelviriaProLoggedInUserId, GetType().FullName);
  }

  protected void OKButton_Click(object sender, RoutedEventArgs e)
  {
    Close();
  }
}

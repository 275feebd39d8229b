/*
 * Concrete dialogue that collapses its don't-show-again checkbox unless the base constructor
 * marked that option visible.
 */
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Dialogues;

public partial class Dialogue : BaseDialogue
{
  public Dialogue()
  {
    InitializeComponent();

    if (!DontShowAgainVisible)
      cbDontShowAgain.Visibility = Visibility.Collapsed;
  }
}

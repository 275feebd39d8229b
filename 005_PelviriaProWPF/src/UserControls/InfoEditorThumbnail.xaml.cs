/*
 * Thumbnail tile for one image in an ordered set: it keeps the raw bytes, shows their first
 * decoded frame, and on hover shows move-left, move-right and delete buttons. Clicks on those
 * buttons or on the image raise events with the tile as sender. Reordering and deletion are left
 * to the owner, which also sets IsFirstImage and IsLastImage to hide moves past either end.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.UserControls;

public partial class InfoEditorThumbnail: UserControl
{
  private byte[] _ImageBytes;

  public bool IsFirstImage { get; set; }

  public bool IsLastImage { get; set; }

  public event EventHandler OnDeleteClick;

  public event EventHandler OnMoveLeftClick;
  public event EventHandler OnMoveRightClick;
  public event EventHandler OnImageClick;
  
  public byte[] ImageBytes {
    get
    {
      return _ImageBytes;
    }
    set
    {
      _ImageBytes = value;

      // OnLoad reads all pixels before the using block disposes the stream; only frame 0 is shown
      // for multi-frame images.
      using (var m = new System.IO.MemoryStream(value))
      {
        System.Windows.Media.Imaging.BitmapDecoder decoder = System.Windows.Media.Imaging.BitmapDecoder.Create(
            m,
            BitmapCreateOptions.PreservePixelFormat,
            BitmapCacheOption.OnLoad);
        MainImage.Source = decoder.Frames[0];
      }
    }
  }

  public InfoEditorThumbnail()
  {
    InitializeComponent();
  }

  private void UserControl_Loaded(object sender, RoutedEventArgs e)
  {
    // Hidden rather than Collapsed keeps the buttons' layout space, so showing them does not shift
    // the image.
    LeftButton.Visibility = System.Windows.Visibility.Hidden;
    RightButton.Visibility = System.Windows.Visibility.Hidden;
    DeleteButton.Visibility = System.Windows.Visibility.Hidden;
  }
  private void OnMouseEnter(object sender, MouseEventArgs e)
  {
    // The first tile cannot move left and the last cannot move right.
    LeftButton.Visibility = IsFirstImage ? System.Windows.Visibility.Collapsed : System.Windows.Visibility.Visible;
    RightButton.Visibility = IsLastImage ? System.Windows.Visibility.Collapsed : System.Windows.Visibility.Visible;
    DeleteButton.Visibility = System.Windows.Visibility.Visible;

    // Only the button under the pointer rises to full opacity; the leave handlers reset all three
    // to 0.75.
    if (sender == LeftButton) LeftButton.Opacity = 1;
    if (sender == RightButton) RightButton.Opacity = 1;
    if (sender == DeleteButton) DeleteButton.Opacity = 1;
  }
  private void OnMouseLeave(object sender, MouseEventArgs e)
  {
    LeftButton.Visibility = System.Windows.Visibility.Hidden;
    LeftButton.Opacity = 0.75;
    RightButton.Visibility = System.Windows.Visibility.Hidden;
    RightButton.Opacity = 0.75;
    DeleteButton.Visibility = System.Windows.Visibility.Hidden;
    DeleteButton.Opacity = 0.75;
  }

  private void DeleteButton_MouseDown(object sender, MouseButtonEventArgs e)
  {
    // EventArgs is null; handlers identify the tile through sender.
    OnDeleteClick?.Invoke(this, null);
  }

  private void LeftButton_MouseDown(object sender, MouseButtonEventArgs e)
  {
    OnMoveLeftClick?.Invoke(this, null);
  }

  private void RightButton_MouseDown(object sender, MouseButtonEventArgs e)
  {
    OnMoveRightClick?.Invoke(this, null);
  }

  private void MainImage_MouseDown(object sender, MouseButtonEventArgs e)
  {
    OnImageClick?.Invoke(this, null);
  }

  private void OnButton_MouseLeave(object sender, MouseEventArgs e)
  {
    LeftButton.Visibility = System.Windows.Visibility.Hidden;
    LeftButton.Opacity = 0.75;
    RightButton.Visibility = System.Windows.Visibility.Hidden;
    RightButton.Opacity = 0.75;
    DeleteButton.Visibility = System.Windows.Visibility.Hidden;
    DeleteButton.Opacity = 0.75;
  }
}

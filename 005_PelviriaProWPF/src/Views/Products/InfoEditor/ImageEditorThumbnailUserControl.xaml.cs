/*
 * A thumbnail tile for an image editor list. It shows one image with left, right and delete
 * overlay buttons that stay hidden until the pointer enters. Dependency properties carry the image
 * source, its name, four commands and two edge flags, all meant to be set or bound by the host. A
 * click on the image or on a button runs the matching command with the tile itself as the
 * parameter, so one shared command can tell which tile was clicked. The edge flags decide, on each
 * hover, whether the left or right button is offered.
 */
using System.CodeDom.Compiler;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Pelviria.WPF.Framework.Commands;

// ReSharper disable UseDeconstruction

namespace Pelviria.Pro.WPF.Views.Products.InfoEditor
{
    /// <summary>
    /// Interaction logic for ImageEditorThumbnailUserControl.xaml
    /// </summary>
    public partial class ImageEditorThumbnailUserControl
    {
        /// <summary>
        /// Has no metadata, so the name defaults to null, and no code here reads it besides its
        /// wrapper property.
        /// </summary>
        public static readonly DependencyProperty ImageNameProperty = DependencyProperty.RegisterAttached(
            "ImageName",
            typeof(string),
            typeof(ImageEditorThumbnailUserControl));

        /// <summary>
        /// Binds two-way by default. The change callback copies every new value into MainImage,
        /// which is the only way the picture updates.
        /// </summary>
        public static readonly DependencyProperty SourceProperty = DependencyProperty.RegisterAttached(
            "Source",
            typeof(ImageSource),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(
                null,
                FrameworkPropertyMetadataOptions.AffectsRender | FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                OnSourcePropertyChanged));

        /// <summary>
        /// The parameter type is the tile itself, matching the `this` each click handler passes.
        /// Left null, a click does nothing because every call uses `?.`.
        /// </summary>
        public static readonly DependencyProperty ViewImageCommandProperty = DependencyProperty.RegisterAttached(
            "ViewImageCommand",
            typeof(RelayCommand<ImageEditorThumbnailUserControl>),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(null));

        public static readonly DependencyProperty DeleteImageCommandProperty = DependencyProperty.RegisterAttached(
            "DeleteImageCommand",
            typeof(RelayCommand<ImageEditorThumbnailUserControl>),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(null));

        public static readonly DependencyProperty MoveImageUpCommandProperty = DependencyProperty.RegisterAttached(
            "MoveImageUpCommand",
            typeof(RelayCommand<ImageEditorThumbnailUserControl>),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(null));

        public static readonly DependencyProperty MoveImageDownCommandProperty = DependencyProperty.RegisterAttached(
            "MoveImageDownCommand",
            typeof(RelayCommand<ImageEditorThumbnailUserControl>),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(null));

        /// <summary>
        /// Defaults to false, so the left button is shown on hover unless a host sets this.
        /// </summary>
        public static readonly DependencyProperty IsFirstImageProperty = DependencyProperty.RegisterAttached(
            "IsFirstImage",
            typeof(bool),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(false));

        /// <summary>
        /// Defaults to false, like IsFirstImage, and gates the right button the same way.
        /// </summary>
        public static readonly DependencyProperty IsLastImageProperty = DependencyProperty.RegisterAttached(
            "IsLastImage",
            typeof(bool),
            typeof(ImageEditorThumbnailUserControl),
            new FrameworkPropertyMetadata(false));

        public ImageEditorThumbnailUserControl()
        {
            InitializeComponent();
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Hidden keeps each button's layout space, unlike Collapsed, so the tile does not
            // resize when they appear.
            LeftButton.Visibility = Visibility.Hidden;
            RightButton.Visibility = Visibility.Hidden;
            DeleteButton.Visibility = Visibility.Hidden;
        }

        private void OnMouseEnter(object sender, MouseEventArgs e)
        {
            // Edge flags collapse a button instead of showing it. For example, a lone image with
            // both flags true shows only the delete button.
            LeftButton.Visibility = IsFirstImage ? Visibility.Collapsed : Visibility.Visible;
            RightButton.Visibility = IsLastImage ? Visibility.Collapsed : Visibility.Visible;
            DeleteButton.Visibility = Visibility.Visible;

            // This handler is shared by the tile and the buttons. Only the element the pointer
            // entered is raised to full opacity; the others keep their resting 0.75.
            if (sender == LeftButton)
            {
                LeftButton.Opacity = 1f;
            }

            if (sender == RightButton)
            {
                RightButton.Opacity = 1f;
            }

            if (sender == DeleteButton)
            {
                DeleteButton.Opacity = 1f;
            }
        }

        private void OnMouseLeave(object sender, MouseEventArgs e)
        {
            // Restores the resting state that OnMouseEnter starts from: hidden, at 0.75 opacity.
            LeftButton.Visibility = Visibility.Hidden;
            LeftButton.Opacity = 0.75f;

            RightButton.Visibility = Visibility.Hidden;
            RightButton.Opacity = 0.75f;

            DeleteButton.Visibility = Visibility.Hidden;
            DeleteButton.Opacity = 0.75f;
        }

        private void DeleteButton_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // The tile is passed as the parameter. Execute is called directly, without first
            // asking the command's CanExecute.
            DeleteImageCommand?.Execute(this);
        }

        private void LeftButton_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // The left button maps to the "up" command.
            MoveImageUpCommand?.Execute(this);
        }

        private void RightButton_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // The right button maps to the "down" command.
            MoveImageDownCommand?.Execute(this);
        }

        private void MainImage_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // A click on the image itself runs the view command.
            ViewImageCommand?.Execute(this);
        }

        /// <summary>
        /// Performs the same full reset as OnMouseLeave, hiding all three buttons whenever this
        /// handler fires.
        /// </summary>
        private void OnButton_MouseLeave(object sender, MouseEventArgs e)
        {
            LeftButton.Visibility = Visibility.Hidden;
            LeftButton.Opacity = 0.75f;

            RightButton.Visibility = Visibility.Hidden;
            RightButton.Opacity = 0.75f;

            DeleteButton.Visibility = Visibility.Hidden;
            DeleteButton.Opacity = 0.75f;
        }

        public string ImageName
        {
            get => (string) GetValue(ImageNameProperty);
            set => SetValue(ImageNameProperty, value);
        }

        public ImageSource Source
        {
            get => (ImageSource) GetValue(SourceProperty);
            set => SetValue(SourceProperty, value);
        }

        /// <summary>
        /// A null new value clears the inner image. The cast assumes the property's registered
        /// type.
        /// </summary>
        private static void OnSourcePropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((ImageEditorThumbnailUserControl) d).MainImage.Source = (ImageSource) e.NewValue;
        }

        /// <summary>
        /// The wrappers read through GetValue, so a command bound later is picked up at click time.
        /// </summary>
        public RelayCommand<ImageEditorThumbnailUserControl> ViewImageCommand
        {
            get => (RelayCommand<ImageEditorThumbnailUserControl>) GetValue(ViewImageCommandProperty);
            set => SetValue(ViewImageCommandProperty, value);
        }

        public RelayCommand<ImageEditorThumbnailUserControl> DeleteImageCommand
        {
            get => (RelayCommand<ImageEditorThumbnailUserControl>) GetValue(DeleteImageCommandProperty);
            set => SetValue(DeleteImageCommandProperty, value);
        }

        public RelayCommand<ImageEditorThumbnailUserControl> MoveImageUpCommand
        {
            get => (RelayCommand<ImageEditorThumbnailUserControl>) GetValue(MoveImageUpCommandProperty);
            set => SetValue(MoveImageUpCommandProperty, value);
        }

        public RelayCommand<ImageEditorThumbnailUserControl> MoveImageDownCommand
        {
            get => (RelayCommand<ImageEditorThumbnailUserControl>) GetValue(MoveImageDownCommandProperty);
            set => SetValue(MoveImageDownCommandProperty, value);
        }

        public bool IsFirstImage
        {
            get => (bool) GetValue(IsFirstImageProperty);
            set => SetValue(IsFirstImageProperty, value);
        }

        public bool IsLastImage
        {
            get => (bool) GetValue(IsLastImageProperty);
            set => SetValue(IsLastImageProperty, value);
        }
    }
}

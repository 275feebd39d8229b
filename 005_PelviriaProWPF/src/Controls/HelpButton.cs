/*
 * Button subclass that holds an ImageSource in the Source dependency property, so a template or
 * binding can draw an icon on the button. The constructor assigns a packaged help image only when
 * running inside a designer, so at runtime Source stays null until it is bound or set.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace Pelviria.Pro.WPF.Controls
{
    public class HelpButton : Button
    {
        public HelpButton() : base()
        {
            if (DesignerProperties.GetIsInDesignMode(this))
            {
                Source = new BitmapImage(
                                                            new Uri("/Pelviria.Pro.WPF;component/Images/help2_16.png",
                                                                    UriKind.Relative));

            }
        }
        /// <summary>
        /// Registered with no metadata, so the default is null and changes raise no callback; the
        /// CLR property below only wraps GetValue and SetValue.
        /// </summary>
        public static readonly DependencyProperty SourceProperty =
            DependencyProperty.Register("Source", typeof(ImageSource), typeof(HelpButton));

        public ImageSource Source
        {
            get { return GetValue(SourceProperty) as ImageSource; }
            set { SetValue(SourceProperty, value); }
        }


    }
}

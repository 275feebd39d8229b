/*
 * An empty application class whose constructor adds nothing to Application's defaults.
 */
using static Pelviria.PaymentSense.Common.Exceptions;
using System.Windows;

namespace Pelviria.PaymentProviders
{
    public class App : Application
    {
        public App()
        {
        }
    }
}

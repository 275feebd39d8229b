using System.Windows.Forms;
using System.Windows.Interop;

namespace IXTETOR
{
    /// <summary>
    /// Holds no state except the main form; the WPF owner link is made once per window and not
    /// recorded here.
    /// </summary>
    public static class Environmentals
    {
        /// <summary>
        /// Anything that requires a messagebox should use this.
        /// </summary>
        public static Form MainForm { get; set; }
       
        /// <summary>
        /// Allows you to treat a Windows Forms Form as an owner of a WPF Window.
        /// This allows you to create WPF Windows that resize on top of Windows Forms forms.
        /// Note: Always call Environmentals.SetWpfWinFormsOwner() on initialization of the child Wpf window
        /// as the owner form belongs on the initialization call - afterwards it's not available as a container.
        /// Call this just as your child window is initializing.
        /// i.e. :: 
        /// public object ShowDialog(Form parent, System.Windows.Window child)
        ///    {
        ///        Windows.Environmentals.SetWpfWinFormsOwner(parent, child);
        ///        return child.ShowDialog();
        ///    }
        /// </summary>
        /// <param name="parent">The parent form</param>
        /// <param name="child">The WPF Window you want to treat as a child of the form</param>
        public static void SetWpfWinFormsOwner(Form parent, System.Windows.Window child)
        {
            // The helper only wraps the WPF window; setting Owner makes the form's handle the
            // native owner, so the child stays above the form and closes with it.
            var owner = new WindowInteropHelper(child);
            // Reading Handle creates the form's native window if it does not exist yet, so the
            // parent should be fully constructed first.
            owner.Owner = parent.Handle;
        }


    }
}

/*
 * Per-user settings for one list view column: whether it is shown, its position and its width.
 */
namespace RenvaTra
{
    public class ListViewUsersColumn
    {
        public int UserId { get; set; }
        public int ColumnId { get; set; }
        public bool ColumnVisible { get; set; }
        public int ColumnOrder { get; set; }
        public int ColumnWidth { get; set; }

        public virtual ListViewColumn ListViewColumn { get; set; }
        public virtual User User { get; set; }
    }
}

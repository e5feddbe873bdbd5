// Stand-in for the EXControls list view library (EXListView and its columns and items), which is
// not served as a package. Only the members the callers use: an owner-drawn ListView that shows a
// bool cell as its column's TrueImage / FalseImage and every other cell as ListView draws it.
using System.Drawing;
using System.Windows.Forms;

namespace EXControls
{
    public class EXListView : ListView
    {
        public int ControlPadding { get; set; }

        protected override void OnDrawColumnHeader(DrawListViewColumnHeaderEventArgs e)
        {
            e.DrawDefault = true;
            base.OnDrawColumnHeader(e);
        }

        protected override void OnDrawSubItem(DrawListViewSubItemEventArgs e)
        {
            EXBoolListViewSubItem boolItem = e.SubItem as EXBoolListViewSubItem;
            EXBoolColumnHeader column = e.Header as EXBoolColumnHeader;
            if (boolItem == null || column == null)
            {
                e.DrawDefault = true;
                return;
            }
            using (Brush back = new SolidBrush(boolItem.BackColor))
                e.Graphics.FillRectangle(back, e.Bounds);
            Image image = boolItem.BoolValue ? column.TrueImage : column.FalseImage;
            if (image != null)
                e.Graphics.DrawImage(image, e.Bounds.X + (e.Bounds.Width - image.Width) / 2, e.Bounds.Y + ControlPadding / 2, image.Width, image.Height);
        }
    }

    public class EXColumnHeader : ColumnHeader
    {
        public EXColumnHeader(string text)
        {
            this.Text = text;
        }
    }

    public class EXBoolColumnHeader : EXColumnHeader
    {
        public EXBoolColumnHeader(string text) : base(text) { }

        public Image TrueImage { get; set; }

        public Image FalseImage { get; set; }
    }

    public class EXListViewItem : ListViewItem
    {
        public EXListViewItem(string text) : base(text) { }
    }

    public class EXListViewSubItem : ListViewItem.ListViewSubItem
    {
        public EXListViewSubItem() { }
    }

    public class EXBoolListViewSubItem : EXListViewSubItem
    {
        public EXBoolListViewSubItem() { }

        public EXBoolListViewSubItem(bool value)
        {
            this.BoolValue = value;
            this.Text = value.ToString();
        }

        public bool BoolValue { get; set; }
    }
}

/*
 * Lists regular-expression filters in a check list where each tick writes the filter's Enabled
 * flag and raises CheckedUpdatedEvent. An edit button opens RegularExpressionEditor and, on OK,
 * reloads the list from Storage.RegExpFilters. Init fills the list, and GetValues returns the
 * collection Init last received, with any tick changes applied.
 */
using System.Windows.Forms;
using LogOM.BE;
using LogOM.Storage;

namespace RSTControl
{
    /// <summary>
    /// The regular-expression rules as a check list (a checked rule is enabled) with a button that
    /// opens RegularExpressionEditor on Storage.RegExpFilters.
    /// </summary>
    public class RegularExpressionControl : UserControl
    {
        public delegate void CheckedUpdatedHandler();
        public event CheckedUpdatedHandler CheckedUpdatedEvent;

        private readonly CheckedListBox listRules = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly Button bEdit = new Button { Dock = DockStyle.Bottom, Text = "Edit..." };
        private RegularExpressionFilters filters = new RegularExpressionFilters();

        public RegularExpressionControl()
        {
            Controls.Add(listRules);
            Controls.Add(bEdit);
            // ItemCheck fires before the item's state changes, so the new state is read from
            // e.NewValue.
            listRules.ItemCheck += (sender, e) =>
            {
                ((RegularExpressionFilter)listRules.Items[e.Index]).Enabled = e.NewValue == CheckState.Checked;
                if (CheckedUpdatedEvent != null) CheckedUpdatedEvent();
            };
            bEdit.Click += (sender, e) =>
            {
                using (RegularExpressionEditor editor = new RegularExpressionEditor())
                    if (editor.ShowDialog() == DialogResult.OK) Init(Storage.RegExpFilters);
            };
        }

        public void Init(RegularExpressionFilters filters)
        {
            this.filters = filters;
            listRules.Items.Clear();
            // Each item's box starts from the filter's own Enabled value, and Clear first drops
            // any previous rules.
            foreach (RegularExpressionFilter filter in filters)
                listRules.Items.Add(filter, filter.Enabled);
        }

        public RegularExpressionFilters GetValues()
        {
            return filters;
        }
    }
}

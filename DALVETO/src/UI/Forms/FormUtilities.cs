/*
 * Static helpers for Windows Forms menus, fonts and buttons. MutexCheckMenuItem keeps one checked
 * item in a drop-down, and DropDownMenuToContextMenu clones a drop-down's items into a context
 * menu. ZoomInFont and ZoomOutFont step a control's font size until its text height sits near 90%
 * of the control's height. The button helpers mark one button of a group as chosen by its colors.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace DALVETO.UI.Forms
{
    public class FormUtilities
    {
		public static void MutexCheckMenuItem(ToolStripMenuItem selectedItem, ToolStripMenuItem menu)
		{
            if (selectedItem == null)
                return;
			// Other items are cleared only when the selected item belongs to this menu; otherwise
			// it is checked without touching the menu. The foreach casts each entry, so the
			// drop-down must hold only ToolStripMenuItem entries or the cast throws
			// InvalidCastException.
			if (menu.DropDownItems.Contains(selectedItem))
			{
				foreach(ToolStripMenuItem item in menu.DropDownItems)
				{
					item.CheckState = CheckState.Unchecked;
				}
			}
			selectedItem.CheckState = CheckState.Checked;
		}

		public static void DropDownMenuToContextMenu(ref ToolStripMenuItem menu, EventHandler handler, ref ContextMenuStrip contextMenu)
		{
			foreach(ToolStripItem item in menu.DropDownItems)
			{
				ToolStripItem copiedItem = null;

				// Matching on the exact type name skips subclasses and every other item type.
				// Nested drop-down items are not copied, and items are appended to whatever
				// contextMenu already holds.
				switch (item.GetType().Name)
				{
                    case "ToolStripMenuItem":
                        copiedItem = new ToolStripMenuItem(item.Text);
                        (copiedItem as ToolStripMenuItem).Checked = (item as ToolStripMenuItem).Checked;
                        (copiedItem as ToolStripMenuItem).Click += handler.Invoke;
						break;
					case "ToolStripSeparator":
						copiedItem = new ToolStripSeparator();
						break;
					default:
						continue;
				}
                copiedItem.Name = item.Name;
				copiedItem.Enabled = item.Enabled;
				contextMenu.Items.Add(copiedItem);
			}
		}

        public static void ZoomInFont(Control parent, params Control[] controls)
        {
            // Skips hidden controls or those with a hidden parent, and empty ones: an empty text
            // measures no height, so the font would grow without end.
            Graphics g = parent.CreateGraphics();

            for (int i = 0; i < controls.Length; i++)
            {
                Control control = controls[i];
                if (!control.Visible || !control.Parent.Visible || control.Text.Length == 0)
                    continue;
                Font oldFont = control.Font;
                float fontSize = oldFont.Size;
                // An exception from Font or MeasureString leaves the whole for loop, so controls
                // after the failing one keep their fonts.
                try
                {
                    while (true)
                    {
                        Font newFont = new Font(oldFont.FontFamily, fontSize, oldFont.Style);
                        // Grows the size in 0.125-point steps until the text is taller than 90% of
                        // the control: for a 20-pixel-high control it stops at the first size
                        // measuring over 18 pixels.
                        if ((g.MeasureString(control.Text, newFont).Height / control.Height) > .9)
                        {
                            control.Font = newFont;
                            break;
                        }
                        fontSize += .125F;
                    }
                }
                catch
                {
                    //just final insurance for infinite looping
                    break;
                }
            }
        }

        public static void ZoomOutFont(Control parent, params Control[] controls)
        {
            Graphics g = parent.CreateGraphics();

            for (int i = 0; i < controls.Length; i++)
            {
                Control control = controls[i];
                if(!control.Visible || !control.Parent.Visible)
                    continue;
                Font oldFont = control.Font;
                float fontSize = oldFont.Size;
                try
                {
                    while (true)
                    {
                        Font newFont = new Font(oldFont.FontFamily, fontSize, oldFont.Style);
                        // The reverse stop: shrink until the text is at most 90% of the height.
                        // Empty text passes at once, and a size at or below zero makes the Font
                        // constructor throw, which the catch turns into leaving the loop.
                        if ((g.MeasureString(control.Text, newFont).Height / control.Height) <= .9)
                        {
                            control.Font = newFont;
                            break;
                        }
                        fontSize -= .125F;
                    }
                }
                catch
                {
                    //just final insurance for infinite looping
                    break;
                }
            }
        }

        public static void DeselectButton(Button button)
        {
            // Restores the default background and black text, with visual-style drawing turned
            // back on.
            button.BackColor = Control.DefaultBackColor;
            button.UseVisualStyleBackColor = true;
            button.ForeColor = Color.Black;
        }
        public static void SelectButton(Button button)
        {
            button.BackColor = Color.DarkGray;
            button.ForeColor = Color.Yellow;
        }

        /// <summary>
        /// Highlights the given button and resets every other member; a button that is not in the
        /// group leaves the whole group deselected and itself unchanged.
        /// </summary>
        public static void SelectButton(Button button, Button[] group)
        {
            foreach (Button groupButton in group)
            {
                if (groupButton == button)
                {
                    SelectButton(button);
                    continue;

                }
                DeselectButton(groupButton);
            }
        }
    }
}

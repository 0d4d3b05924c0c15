// Stand-in for the web-browser control: Navigate shows the text of a local page (its markup
// stripped) in a read-only text box filling the control.
using System;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace AxSHDocVw
{
    public class AxWebBrowser : Control
    {
        readonly TextBox view = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill };

        public AxWebBrowser()
        {
            Controls.Add(view);
        }

        public void Navigate(string URL)
        {
            string html;
            try { html = File.ReadAllText(URL); }
            catch (Exception ex) { view.Text = ex.Message; return; }
            html = Regex.Replace(html, @"<(script|style)\b.*?</\1\s*>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<(br|/p|/div|/h\d|/li|/tr)\b[^>]*>", "\r\n", RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<[^>]*>", "");
            view.Text = WebUtility.HtmlDecode(Regex.Replace(html, @"[ \t]*(\r?\n[ \t]*)+", "\r\n")).Trim();
        }
    }
}

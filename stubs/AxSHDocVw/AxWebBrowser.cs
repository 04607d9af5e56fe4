// Stand-in for the outside web browser ActiveX control: only the members the news plug-in calls.
// It shows the text of the local page it navigates to, with line breaks kept and tags dropped.
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace AxSHDocVw
{
    public class AxWebBrowser : Control, ISupportInitialize
    {
        private readonly TextBox _page = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical };

        public AxWebBrowser() { Controls.Add(_page); }

        public ContainerControl ContainingControl { get; set; }
        public AxHost.State OcxState { get; set; }
        public string LocationURL { get; private set; }

        public void Navigate(string url)
        {
            LocationURL = url;
            string html;
            try
            {
                html = File.Exists(url) ? File.ReadAllText(url) : new WebClient().DownloadString(url);
            }
            catch (WebException ex)
            {
                html = ex.Message;
            }
            html = Regex.Replace(html, "<br\\s*/?>", "\r\n", RegexOptions.IgnoreCase);
            html = WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", ""));
            _page.Text = html;
        }

        public void BeginInit() { }

        public void EndInit() { }
    }
}

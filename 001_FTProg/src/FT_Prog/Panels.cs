using System.Windows.Forms;

namespace FT_Prog
{
    /// <summary>
    /// Kept in a settings tree node's Tag: the form panel that edits the node and the help text
    /// shown beside it. Either may be null.
    /// </summary>
    public class Panels
    {
        public Control panel;
        public string text;

        public Panels(Control panel, string text)
        {
            this.panel = panel;
            this.text = text;
        }
    }
}

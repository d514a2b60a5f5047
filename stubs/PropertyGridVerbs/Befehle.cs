// Stand-in for the commands pane of the .NET Framework's PropertyGrid, which Mono's PropertyGrid lacks:
// the verbs that the selected object's site offers (IMenuCommandService.Verbs) are shown as links at the
// bottom of the grid, and a click on one invokes it.
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace PropertyGridVerbs
{
    public static class Befehle
    {
        public static void Anzeigen(PropertyGrid grid)
        {
            var leiste = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true, Visible = false };
            grid.Controls.Add(leiste);
            grid.SelectedObjectsChanged += (s, e) =>
            {
                leiste.Controls.Clear();
                var site = (grid.SelectedObject as IComponent)?.Site;
                var dienst = site?.GetService(typeof(IMenuCommandService)) as IMenuCommandService;
                if (dienst != null)
                    foreach (DesignerVerb verb in dienst.Verbs)
                    {
                        var link = new LinkLabel { Text = verb.Text, AutoSize = true, Enabled = verb.Enabled };
                        link.LinkClicked += (o, a) => verb.Invoke();
                        leiste.Controls.Add(link);
                    }
                leiste.Visible = leiste.Controls.Count > 0;
            };
        }
    }
}

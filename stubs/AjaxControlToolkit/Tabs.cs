// Stand-in for AjaxControlToolkit's TabContainer and TabPanel (the package is not served here):
// only HeaderText and ContentTemplate, each panel's content rendered under its header, no script.
using System.ComponentModel;
using System.Web.UI;

namespace AjaxControlToolkit
{
    [ParseChildren(false)]
    public class TabContainer : Control
    {
    }

    [ParseChildren(true)]
    public class TabPanel : Control, INamingContainer
    {
        public string HeaderText { get; set; }

        [Browsable(false), PersistenceMode(PersistenceMode.InnerProperty), TemplateInstance(TemplateInstance.Single)]
        public ITemplate ContentTemplate { get; set; }

        protected override void OnInit(System.EventArgs e)
        {
            if (ContentTemplate != null)
                ContentTemplate.InstantiateIn(this);
            base.OnInit(e);
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<h3>" + System.Web.HttpUtility.HtmlEncode(HeaderText) + "</h3>");
            base.Render(writer);
        }
    }
}

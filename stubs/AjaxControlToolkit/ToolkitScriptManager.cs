// Stand-in for AjaxControlToolkit's ToolkitScriptManager: the ASP.NET AJAX ScriptManager under the toolkit's name.
namespace AjaxControlToolkit
{
    public class ToolkitScriptManager : System.Web.UI.ScriptManager
    {
    }
}

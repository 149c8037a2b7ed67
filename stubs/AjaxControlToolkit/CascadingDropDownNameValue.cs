// Stand-in for AjaxControlToolkit's CascadingDropDownNameValue: one entry (shown name, posted value)
// of a cascading list, as a script service returns it to the CascadingDropDown's browser code.
namespace AjaxControlToolkit
{
    public class CascadingDropDownNameValue
    {
        public string name;
        public string value;
    }
}

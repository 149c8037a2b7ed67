// Stand-in for EditableControls.EditableDropDownList, the editable combo box of the EditableControls
// library (not served). 008's pages use it only through the DropDownList members it inherits.
namespace EditableControls
{
    public class EditableDropDownList : System.Web.UI.WebControls.DropDownList
    {
    }
}

// Stand-in for Gardatra.Util.Developer of the absent host libraries: ends the pending edit of a binding.
using System.Windows.Forms;

namespace Gardatra.Util
{
    public static class Developer
    {
        /// <summary>
        /// Pushes the value still pending in the focused editor into the bound row (by validating the form's
        /// active control) and ends the binding source's current edit.
        /// </summary>
        public static void EndEditBinding(BindingSource bindingSource)
        {
            foreach (Binding binding in bindingSource.CurrencyManager.Bindings)
            {
                ContainerControl form = binding.Control == null ? null : binding.Control.FindForm();
                if (form != null)
                {
                    form.Validate();
                    break;
                }
            }
            bindingSource.EndEdit();
        }
    }
}

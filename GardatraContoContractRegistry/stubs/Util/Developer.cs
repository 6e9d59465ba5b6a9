// Stand-in for Gardatra.Util.Developer of the absent host libraries: ends the pending edit of a binding.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Gardatra.Util
{
    public static class Developer
    {
        /// <summary>
        /// Pushes the values still pending in the bound editors into the row (by validating the form's active
        /// control, and writing those that show other than the row) and ends the binding source's current edit.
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
            // Mono's EndCurrentEdit, unlike .NET's, does not pull the values changed in the bound controls (by code, or
            // in an editor not left yet; Mono's Validate is not implemented): those that show other than the row are.
            foreach (Binding binding in bindingSource.CurrencyManager.Bindings)
                if (binding.IsBinding && bindingSource.Current != null
                    && !Same(TypeDescriptor.GetProperties(binding.BindableComponent)[binding.PropertyName].GetValue(binding.BindableComponent),
                        bindingSource.CurrencyManager.GetItemProperties().Find(binding.BindingMemberInfo.BindingField, true).GetValue(bindingSource.Current)))
                    binding.WriteValue();
            bindingSource.EndEdit();
        }

        /// <summary>True when an editor's value shows the row's (a date editor shows the day of a time).</summary>
        private static bool Same(object shown, object stored)
        {
            if (shown is DateTime && stored is DateTime)
                return ((DateTime)shown).Date == ((DateTime)stored).Date;
            return Convert.ToString(shown) == Convert.ToString(stored);
        }
    }
}

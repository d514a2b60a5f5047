// Stand-in for the drawing component's flag-enum editor (outside code that can't be had):
// a property-grid drop-down with one check box per flag of the enum.
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace WELRONEX.GaldavikControls
{
    public class EnumFlagsEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            var service = provider?.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
            if (service == null || value == null || !value.GetType().IsEnum) return value;
            Type type = value.GetType();
            long current = Convert.ToInt64(value);
            var list = new CheckedListBox { CheckOnClick = true, BorderStyle = BorderStyle.None };
            foreach (object flag in Enum.GetValues(type))
            {
                long bits = Convert.ToInt64(flag);
                if (bits != 0) list.Items.Add(flag, (current & bits) == bits);
            }
            service.DropDownControl(list);
            long result = 0;
            foreach (object flag in list.CheckedItems) result |= Convert.ToInt64(flag);
            return Enum.ToObject(type, result);
        }
    }
}

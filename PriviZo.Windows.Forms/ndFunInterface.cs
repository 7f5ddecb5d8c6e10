using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Windows.Forms
{
    /// <summary>
    /// Entry of a function plug-in: it names its window and how the host shows it. The host
    /// creates the entry with the phone and the resources, then opens the window with
    /// OpenTargetForm.
    /// </summary>
    public abstract class ndFunInterface
    {
        protected object ndMobile;
        protected ResourceInterface ndResource;

        /// <summary>Window type, built with (phone, resources).</summary>
        protected abstract Type TargetForm { get; }
        public abstract Image FunctionIcon { get; }
        public abstract string FunctionInfo { get; }
        public abstract string FunctionText { get; }
        public abstract string[] DependDlls { get; }
        /// <summary>Shown modally when true.</summary>
        public abstract bool Model { get; }
        /// <summary>At most one window of this type at a time.</summary>
        public abstract bool SingleInstance { get; }
        /// <summary>The host opens the window only while the phone is connected.</summary>
        public abstract bool CheckiPhoneConnected { get; }

        /// <summary>
        /// Creates and shows TargetForm; with SingleInstance an open window of that type is brought
        /// to the front instead.
        /// </summary>
        public Form OpenTargetForm()
        {
            if (SingleInstance)
            {
                foreach (Form open in Application.OpenForms)
                {
                    if (open.GetType() == TargetForm)
                    {
                        open.Activate();
                        return open;
                    }
                }
            }
            Form form = (Form)Activator.CreateInstance(TargetForm, ndMobile, ndResource);
            if (Model)
            {
                form.ShowDialog();
            }
            else
            {
                form.Show();
            }
            return form;
        }
    }
}

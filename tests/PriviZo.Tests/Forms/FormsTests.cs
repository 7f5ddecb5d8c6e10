/*
 * Checks two base classes from PriviZo.Windows.Forms. One test has a form derived from
 * ndGuiBaseForm veto its own closing through BeforeFormClose. The other has an ndFunInterface
 * marked SingleInstance hand back the same open form from two OpenTargetForm calls and construct
 * it only once.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Windows.Forms;
using Xunit;

namespace PriviZo.Tests.Forms
{
    public class FormsTests
    {
        class VetoForm : ndGuiBaseForm
        {
            public bool Veto;
            protected override void BeforeFormClose(ref bool cancel) { cancel = Veto; }
        }

        [Fact]
        public void BaseForm_CloseCanBeVetoed()
        {
            using (VetoForm form = new VetoForm())
            {
                form.Show();
                form.Veto = true;
                form.Close();
                // A vetoed Close keeps the form shown and undisposed; once Close is allowed,
                // WinForms disposes a shown modeless form.
                Assert.False(form.IsDisposed);
                Assert.True(form.Visible);

                form.Veto = false;
                form.Close();
                Assert.True(form.IsDisposed);
            }
        }

        public class CountedForm : Form
        {
            public static int Created;
            public CountedForm(object mobile, ResourceInterface resource) { Created++; }
        }

        class Entry : ndFunInterface
        {
            protected override Type TargetForm { get { return typeof(CountedForm); } }
            public override Image FunctionIcon { get { return null; } }
            public override string FunctionInfo { get { return ""; } }
            public override string FunctionText { get { return ""; } }
            public override string[] DependDlls { get { return new string[0]; } }
            public override bool Model { get { return false; } }
            public override bool SingleInstance { get { return true; } }
            public override bool CheckiPhoneConnected { get { return false; } }
        }

        [Fact]
        public void FunInterface_SingleInstance_OpensTargetFormOnce()
        {
            // Created is static and so outlives each test; it is reset so the count covers only
            // this test.
            CountedForm.Created = 0;
            Form first = new Entry().OpenTargetForm();
            try
            {
                Form second = new Entry().OpenTargetForm();
                Assert.Same(first, second);
                Assert.Equal(1, CountedForm.Created);
                // OpenTargetForm is expected to show the form, not just create it.
                Assert.True(first.Visible);
            }
            finally
            {
                // The single shared form is closed so that it does not stay open after the test.
                first.Close();
            }
        }
    }
}

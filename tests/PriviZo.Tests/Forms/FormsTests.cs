using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using PriviZo.Windows.Forms;
using Xunit;

namespace PriviZo.Tests.Forms
{
    public class FormsTests
    {
        class OrderForm : ndGuiBaseForm
        {
            public readonly List<string> Calls = new List<string>();
            public bool Veto;
            public OrderForm() { Load += delegate { Calls.Add("Load"); }; }
            protected override void InitControls() { Calls.Add("InitControls"); }
            protected override void SetInterface() { Calls.Add("SetInterface"); }
            protected override void BeforeFormClose(ref bool cancel) { cancel = Veto; }
        }

        [Fact]
        public void BaseForm_LoadRunsInitControlsThenSetInterface_AndCloseCanBeVetoed()
        {
            using (OrderForm form = new OrderForm())
            {
                form.Show();
                Assert.Equal(new[] { "InitControls", "SetInterface", "Load" }, form.Calls);

                form.Veto = true;
                form.Close();
                Assert.False(form.IsDisposed);
                Assert.True(form.Visible);

                form.Veto = false;
                form.Close();
                Assert.True(form.IsDisposed);
            }
        }

        [Fact]
        public void Language_IgnoresCaseAndComments_KeepsFirstDefinition_TurnsEscapesIntoLineBreaks()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file, "[Common]\n; Common.Message.Info=comment\n\tCommon.Message.Info = Information\n" +
                "common.message.info=Second\nTwo.Lines=one\\ntwo\\r\\nthree\nFormula=a=b\n");
            try
            {
                Language language = new ResourceInterface(file).Language;
                Assert.Equal("Information", language.GetString("COMMON.Message.Info"));
                Assert.Equal("one\r\ntwo\r\nthree", language.GetString("Two.Lines"));
                Assert.Equal("a=b", language.GetString("Formula"));
                Assert.Equal("", language.GetString("Missing.Key"));
            }
            finally
            {
                File.Delete(file);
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
            CountedForm.Created = 0;
            Form first = new Entry().OpenTargetForm();
            try
            {
                Form second = new Entry().OpenTargetForm();
                Assert.Same(first, second);
                Assert.Equal(1, CountedForm.Created);
                Assert.True(first.Visible);
            }
            finally
            {
                first.Close();
            }
        }
    }
}

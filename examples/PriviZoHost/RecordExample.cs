using System.Windows.Forms;
using PriviZo.Functions.Record;

namespace PriviZoHost
{
    /// <summary>Opens the recordings window (Voice Memos, Speak Easy) on the phone folder.</summary>
    static class RecordExample
    {
        public static void Run(string[] args)
        {
            Application.Run(new RecordForm(Program.Phone, Program.Resource));
        }
    }
}

using Xunit;
namespace PriviZo.Tests { public class Smoke { [Fact] public void Sqlite() { using (var c = new System.Data.SQLite.SQLiteConnection("Data Source=:memory:")) { c.Open(); var cmd = c.CreateCommand(); cmd.CommandText = "select sqlite_version()"; Assert.NotNull(cmd.ExecuteScalar()); } var f = new System.Windows.Forms.Form(); f.Show(); f.Close(); } } }

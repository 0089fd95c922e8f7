using System.IO;
using System.Windows.Forms;
using Xunit;

namespace GARDENOR.Tests
{
    /// <summary>The INI-backed settings file that every form reads and writes (GARDENOR.cSettings).</summary>
    [Collection("MainForm")]
    public class SettingsTests
    {
        /// <summary>A folder not made yet, in this run's folder: the first write makes it.</summary>
        private readonly string folder = Path.Combine(TestKit.TempDir(), "cSettings");

        [Fact]
        public void ValuesWrittenAreReadBackAfterReopeningTheFile()
        {
            string path = Path.Combine(folder, "NcEdit.ini");
            cSettings settings = new cSettings(path);
            settings.WriteString("Editor", "Font", "Courier New");
            settings.WriteInteger("Editor", "Size", 12);
            settings.WriteBool("Other", "Confirm", true);
            settings.WriteString("Editor", "Font", "Consolas");

            cSettings reopened = new cSettings(path);
            Assert.Equal("Consolas", reopened.ReadString("editor", "FONT", "x"));
            Assert.Equal(12, reopened.ReadInteger("Editor", "Size", 0));
            Assert.True(reopened.ReadBool("Other", "Confirm", false));
            Assert.Equal(new[] { "[Editor]", "Font=Consolas", "Size=12", "[Other]", "Confirm=1" }, File.ReadAllLines(path));
        }

        [Fact]
        public void MissingFileKeyOrUnreadableValueGivesTheDefaultAndAnEmptyPathWritesNothing()
        {
            string path = Path.Combine(folder, "missing.ini");
            cSettings settings = new cSettings(path);
            Assert.Equal("d", settings.ReadString("S", "K", "d"));
            settings.WriteString("S", "Number", "twelve");
            Assert.Equal(7, settings.ReadInteger("S", "Number", 7));
            Assert.True(settings.ReadBool("S", "Number", true));
            Assert.Equal("d", settings.ReadString("S", "Other", "d"));

            cSettings empty = new cSettings(string.Empty);
            empty.WriteString("S", "K", "v");
            Assert.Equal("d", empty.ReadString("S", "K", "d"));
        }

        [Fact]
        public void ControlsAreSavedAndLoadedByCheckedStateOrText()
        {
            cSettings settings = new cSettings(Path.Combine(folder, "form.ini"));
            settings.SaveSetting("Check", new CheckBox { Checked = true }, "Form");
            settings.SaveSetting("Name", new TextBox { Text = "Mill 1" }, "Form");

            CheckBox check = new CheckBox();
            TextBox name = new TextBox();
            TextBox absent = new TextBox();
            settings.LoadSetting("Check", check, "Form", false);
            settings.LoadSetting("Name", name, "Form", string.Empty);
            settings.LoadSetting("Absent", absent, "Form", "default");
            Assert.True(check.Checked);
            Assert.Equal("Mill 1", name.Text);
            Assert.Equal("default", absent.Text);
        }
    }
}

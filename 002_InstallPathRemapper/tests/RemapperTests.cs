/*
 * Checks the remapper end to end: each test writes install values under the machine key, runs the
 * program's non-public Main in-process, and reads the copied values back from the user key. Both
 * keys are cleared before and after each test so leftovers from one case cannot satisfy another.
 */
using System.Reflection;
using Microsoft.Win32;
using Xunit;

namespace InstallPathRemapper.Tests
{
    // One class, so the tests that share the registry keys never run at the same time.
    public class RemapperTests
    {
        const string InstallKey = @"SOFTWARE\ACT\Install";
        const string UserKey = @"SOFTWARE\ACT";

        static void Clean()
        {
            // Passing false makes the delete a no-op when the key is absent, so cleaning a fresh
            // registry does not throw.
            Registry.LocalMachine.DeleteSubKeyTree(InstallKey, false);
            Registry.CurrentUser.DeleteSubKeyTree(UserKey, false);
        }

        static void RunRemapper()
        {
            var main = typeof(Program).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            main.Invoke(null, new object[] { new string[0] });
        }

        static string Remapped(string name)
        {
            // Yields null both when the user key is absent and when the named value is not set.
            using (var key = Registry.CurrentUser.OpenSubKey(UserKey))
                return key == null ? null : (string)key.GetValue(name);
        }

        static void Install(string path, string language)
        {
            using (var key = Registry.LocalMachine.CreateSubKey(InstallKey))
            {
                // A null argument leaves that value unset, letting a test model an install without
                // a path or language.
                if (path != null) key.SetValue("InstallPath", path);
                if (language != null) key.SetValue("Language", language);
            }
        }

        [Fact]
        public void CopiesInstallPathAndLanguage()
        {
            Clean();
            try
            {
                Install(@"C:\Program Files\ACT", "DEU");
                RunRemapper();
                Assert.Equal(@"C:\Program Files\ACT", Remapped("RemappedInstallPath"));
                Assert.Equal("DEU", Remapped("RemappedLanguage"));
            }
            finally { Clean(); }
        }

        [Fact]
        public void MissingLanguageWritesPathWithEmptyLanguage()
        {
            Clean();
            try
            {
                Install(@"D:\ACT", null);
                RunRemapper();
                Assert.Equal(@"D:\ACT", Remapped("RemappedInstallPath"));
                Assert.Equal("", Remapped("RemappedLanguage"));
            }
            finally { Clean(); }
        }

        [Fact]
        public void NoInstallKeyOrNoInstallPathWritesNothing()
        {
            Clean();
            try
            {
                // The first run has no install key at all; the second has the key but no
                // InstallPath.
                RunRemapper();
                Assert.Null(Remapped("RemappedInstallPath"));

                Install(null, "ENU");
                RunRemapper();
                Assert.Null(Remapped("RemappedInstallPath"));
                Assert.Null(Remapped("RemappedLanguage"));
            }
            finally { Clean(); }
        }
    }
}

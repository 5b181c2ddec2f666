/*
 * Copies the install path and language from the machine-wide registry into the current user's
 * registry. The 64-bit view is read first, then any value still empty is filled from the 32-bit
 * view. Each step swallows its own exceptions, so later steps run with whatever was read.
 */
using System;
using Microsoft.Win32;

namespace InstallPathRemapper
{
    class Program
    {
        static void Main(string[] args)
        {
            string path = String.Empty;
            string language = String.Empty;

            try
            {
                RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64);
                key = key.OpenSubKey(@"SOFTWARE\ACT\Install");
                if (key != null)
                {
                    // If InstallPath is missing, ToString throws before Language is read, so both
                    // stay empty for the 32-bit pass.
                    path = key.GetValue("InstallPath").ToString();
                    language = key.GetValue("Language").ToString();
                    key.Close();
                }
            }
            catch { }

            try
            {
                RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32);
                key = key.OpenSubKey(@"SOFTWARE\ACT\Install");
                if (key != null)
                {
                    // Only empty values are replaced, so a 64-bit value takes precedence over the
                    // 32-bit one.
                    if (path == String.Empty)
                    {
                        path = key.GetValue("InstallPath").ToString();
                    }
                    if (language == String.Empty)
                    {
                        language = key.GetValue("Language").ToString();
                    }
                    key.Close();
                }
            }
            catch { }

            try
            {
                // Language may still be empty here and is then written as an empty string.
                if (path != String.Empty)
                {
                    RegistryKey key = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32).CreateSubKey(@"SOFTWARE\ACT");
                    key.SetValue("RemappedInstallPath", path);
                    key.SetValue("RemappedLanguage", language);
                    key.Flush();
                    key.Close();
                }
            }
            catch { }
        }
    }
}

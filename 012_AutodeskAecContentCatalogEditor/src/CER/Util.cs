using System;

namespace Autodesk.Aec.Content.CatalogEditor.CER
{
    using Autodesk.Aec.Content.CatalogEditor.Common;
    using Microsoft.Win32;

    /// <summary>
    /// Content Utility
    /// </summary>
    internal class Util
    {
        /// <summary>
        /// Read DWORD value from registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="defaultVaule">default vaule</param>
        /// <returns>DWORD value</returns>
        public static int ReadRegistryDWord(string key, string name, int defaultVaule)
        {
            // The default is returned whenever the key or value is missing, or the stored value is
            // not a DWORD.
            int value = defaultVaule;

            // Opens under HKEY_CURRENT_USER read-only, so settings are per user and this call
            // never creates the key.
            RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, false);
            if (regKey != null)
            {
                try
                {
                    // GetValue returns the default when the value name is absent; a value of
                    // another registry kind boxes to a different type and the cast throws.
                    value = (int)regKey.GetValue(name, defaultVaule);
                }
                catch (InvalidCastException ex)
                {
                    // A wrong-kind value is logged and the default kept, so callers never see the
                    // exception.
                    EditorHelper.LogErrorTrace(ex.Message);
                }
            }

            return value;
        }

        /// <summary>
        /// Read QWORD value from registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="defaultVaule">default vaule</param>
        /// <returns>QWORD value</returns>
        public static long ReadRegistryQWord(string key, string name, long defaultVaule)
        {
            long value = defaultVaule;

            RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, false);
            if (regKey != null)
            {
                try
                {
                    // A DWORD value boxes to int, not long, so reading one here throws and falls
                    // back to the default.
                    value = (long)regKey.GetValue(name, defaultVaule);
                }
                catch (InvalidCastException ex)
                {
                    EditorHelper.LogErrorTrace(ex.Message);
                }
            }

            return value;
        }

        /// <summary>
        /// Read string from registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="defaultVaule">default vaule</param>
        /// <returns>registry value</returns>
        public static string ReadRegistryString(string key, string name, string defaultVaule)
        {
            string value = defaultVaule;

            RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, false);
            if (regKey != null)
            {
                try
                {
                    // Only REG_SZ and REG_EXPAND_SZ come back as string; other kinds fail the cast
                    // and keep the default.
                    value = (string)regKey.GetValue(name, defaultVaule);
                }
                catch (InvalidCastException ex)
                {
                    EditorHelper.LogErrorTrace(ex.Message);
                }
            }

            return value;
        }

        /// <summary>
        /// Write DWORD value to registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="value">Write DWORD value</param>
        /// <returns>true, write registry success</returns>
        public static bool WriteRegistryDWord(string key, string name, int value)
        {
            try
            {
                // Opened writable; if the key does not exist yet it is created below with all
                // missing parents.
                RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, true);
                if (regKey == null)
                {
                    regKey = Registry.CurrentUser.CreateSubKey(key);
                }

                // The explicit kind fixes the stored type so ReadRegistryDWord can cast it back to
                // int.
                regKey.SetValue(name, value, RegistryValueKind.DWord);

                return true;
            }
            catch (Exception ex)
            {
                // Any failure, such as access denied, is logged and reported as false instead of
                // thrown.
                EditorHelper.LogErrorTrace(ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Write QWORD value to registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="value">Write QWORD value</param>
        /// <returns>true, write registry success</returns>
        public static bool WriteRegistryQWord(string key, string name, long value)
        {
            try
            {
                RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, true);
                if (regKey == null)
                {
                    regKey = Registry.CurrentUser.CreateSubKey(key);
                }

                // Stored as QWORD so ReadRegistryQWord can cast it back to long; a DWORD here
                // would not read back.
                regKey.SetValue(name, value, RegistryValueKind.QWord);

                return true;
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Write string to registry.
        /// </summary>
        /// <param name="key">key path</param>
        /// <param name="name">value name</param>
        /// <param name="value">Write string</param>
        /// <returns>true, write registry success</returns>
        public static bool WriteRegistryString(string key, string name, string value)
        {
            try
            {
                RegistryKey regKey = Registry.CurrentUser.OpenSubKey(key, true);
                if (regKey == null)
                {
                    regKey = Registry.CurrentUser.CreateSubKey(key);
                }

                // Stored as REG_SZ to match the string cast in ReadRegistryString.
                regKey.SetValue(name, value, RegistryValueKind.String);

                return true;
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
                return false;
            }
        }
    }
}

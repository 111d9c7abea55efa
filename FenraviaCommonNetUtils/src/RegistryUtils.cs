/*
 * Reads, writes and exports registry values under HKEY_LOCAL_MACHINE or HKEY_CURRENT_USER. Every
 * method opens its key with CreateSubKey, so a missing key is created as a side effect. Any
 * RegistryHive other than LocalMachine falls through to CurrentUser. Failures are swallowed and
 * reported through the return value.
 */
using Microsoft.Win32;
using System;

namespace Fenravia.Common.NetUtils
{
    public static class RegistryUtils
    {
        /// <summary>
        /// Read KeyItemName from KeyName from Registry Area 
        /// </summary>
        /// <param name="keyName"></param>
        /// <param name="keyItemName"></param>
        /// <param name="defaultValue"></param>
        /// <param name="registryArea"></param>
        /// <returns>return null or an object</returns>
        public static object ReadRegistry(string keyName, string keyItemName, object defaultValue, RegistryHive registryArea = Microsoft.Win32.RegistryHive.CurrentUser)
        {
            RegistryKey rk;
            object rv = null;

            try
            {
                if (registryArea == Microsoft.Win32.RegistryHive.LocalMachine)
                {
                    rk = Registry.LocalMachine.CreateSubKey(keyName);
                }
                else
                {
                    rk = Registry.CurrentUser.CreateSubKey(keyName);
                }
                // A missing value is written back with defaultValue, so later reads find it
                // stored. A null defaultValue makes SetValue throw, and the catch then returns
                // null.
                rv = rk.GetValue(keyItemName);
                if (rv == null)
                {
                    rk.SetValue(keyItemName, defaultValue);
                    rv = defaultValue;
                }

                rk.Close();
                // Only the exact strings "True" and "False" become bools. Other casings and all
                // non-string values pass through unchanged.
                if (rv.GetType().Equals(typeof(System.String)))
                {
                    if (rv.Equals("True"))
                    {
                        rv = true;
                    }
                    else if (rv.Equals("False"))
                    {
                        rv = false;
                    }
                }
                return rv;

            }
            catch { return rv; }
        }
        /// <summary>
        /// Write to Target Registry Area (default CurrentUser)
        /// </summary>
        /// <param name="keyName"></param>
        /// <param name="keyItemName"></param>
        /// <param name="nameValue"></param>
        /// <param name="registryArea"></param>
        /// <returns></returns>
        public static bool WriteRegistry(string keyName, string keyItemName, object nameValue, RegistryHive registryArea = Microsoft.Win32.RegistryHive.CurrentUser)
        {
            try
            {
                RegistryKey rk;
                if (registryArea == Microsoft.Win32.RegistryHive.LocalMachine)
                {
                    rk = Registry.LocalMachine.CreateSubKey(keyName);
                }
                else
                {
                    rk = Registry.CurrentUser.CreateSubKey(keyName);
                }

                rk.SetValue(keyItemName, nameValue);

                rk.Close();
                return true;
            }
            catch { return false; }
        }
        /// <summary>
        /// Export Register in to Reg file.
        /// </summary>
        /// <param name="fileName">Target Full Path</param>
        /// <param name="keyName"></param>
        /// <param name="registryArea"></param>
        /// <returns></returns>
        public static bool ExportRegistryKey(string fileName, string keyName, RegistryHive registryArea = Microsoft.Win32.RegistryHive.CurrentUser)
        {
            RegistryKey rk;
            try
            {
                if (registryArea == Microsoft.Win32.RegistryHive.LocalMachine)
                {
                    rk = Registry.LocalMachine.CreateSubKey(keyName);
                }
                else
                {
                    rk = Registry.CurrentUser.CreateSubKey(keyName);
                }

                // rk.Name carries the full path with its hive prefix, which regedit /e expects.
                // Both arguments are quoted so that paths with spaces survive.
                var regPath = "\"" + rk.Name + "\"";
                fileName = "\"" + fileName + "\"";
                // True only means regedit was launched. The method does not wait, so the file may
                // not exist yet when it returns.
                System.Diagnostics.Process.Start("regedit.exe",  "/e " + fileName + " " + regPath);
                return true;

            }
            catch { return false; }
            finally { rk = null; }
        }
    }
}

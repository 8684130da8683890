using System;
using System.Text;
using Microsoft.Win32;
using System.Security.Principal;
using System.Reflection;
using System.Runtime.InteropServices;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.RegistryHelper
{
    /// <summary>
    /// RegistryAccessor class provides methods to work with Windows Local Machine Registry node
    /// related to PelnoBex itinerary
    /// </summary>
    public class RegistryAccessor
    {
        private static string RegistryPathStr = "";
        private static string RegistryUninstallMS = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Normenex\PelnoBex.exe";

        /// <summary>
        /// Default constructor
        /// </summary>
        private RegistryAccessor()
        {
        }

        #region OS related methods
        [DllImport("advapi32.dll", SetLastError = true)]
        static extern int RegDisableReflectionKey(IntPtr hBase);

        [DllImport("advapi32.dll", SetLastError = true)]
        static extern int RegEnableReflectionKey(IntPtr hBase);

        [DllImport("Kernel32.dll")]
        public static extern int GetSystemWow64Directory([In, Out][MarshalAs(UnmanagedType.LPStr)] StringBuilder lpBuffer, [MarshalAs(UnmanagedType.U4)] uint size);

        /// <summary>
        /// This method is being called for apps running on Vista and higher
        /// OS to check if registry access is still restricted or prohibited
        /// by default
        /// </summary>
        /// <returns>true if app is allowed to access registry and false otherwise</returns>
        public static bool IsEscalated()
        {
            bool flag = true;

            OperatingSystem os = Environment.OSVersion;
            Version vs = os.Version;

            if (vs.Major < 6)
            {
                return flag;
            }
            
            try
            {
                string regNodeVal = GetLocalMachineStringValue(SQLKeys.RegistryVersionStr());
                SetRegistryValue(SQLKeys.RegistryVersionStr(), regNodeVal);
                flag = DoEscalationChecks();
            }
            catch
            {
                flag = false;
            }

            return flag;
        }
        /// <summary>
        /// This method fires on Vista and up OS and checks whether
        /// the user has administrative rights on this machine to proceed
        /// </summary>
        /// <returns>true if app has administrative rights and false otherwise</returns>
        private static bool DoEscalationChecks()
        {
            bool flag = false;
            try
            {
                WindowsIdentity wId = WindowsIdentity.GetCurrent();
                WindowsPrincipal princ = new WindowsPrincipal(wId);
                flag = princ.IsInRole(WindowsBuiltInRole.Administrator);
            }
            catch
            {
                flag = false;
            }
            return flag;                
        }
        /// <summary>
        /// This method determins whether an application runs on 32 or 64-bit operating system
        /// </summary>
        /// <returns>Returns true if app runs on 64-bit OS and false otherwise</returns>
        public static bool Is64BitOS()
        {
            bool retVal = false;

            StringBuilder strB = new StringBuilder(256);
            int ret = GetSystemWow64Directory(strB, (uint) strB.Length);
            if (ret != 0)
            {
                retVal = true;
            }

            return retVal;
        }
        /// <summary>
        /// Verifies if the registry key corresponds to either 32-bit or 64-bit registry key
        /// </summary>
        /// <returns>true if app runs on 64-bit machine with 64-bit registry key and 
        /// or app runs on 32-bit machine with 32-bit registry key</returns>
        private static bool Verify32Or64BitOS()
        {
            bool retVal = false;

            RegistryKey localRegKey = null;

            try
            {
                localRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SQLKeys.SOFTWAREMicrosoftWindowCurrentVersion());
                if (localRegKey != null)
                {
                    retVal = true;
                }
            }
            catch
            {

            }

            return retVal;
        }

        private static bool VerifyOSVersion()
        {
            bool retVal = false;

            OperatingSystem os = Environment.OSVersion;
            if (os.Version.Major < 5)
            {
                retVal = true;
            }
            // Windows 2000
            if (os.Version.Major == 5 && os.Version.Minor == 0)
            {
                retVal = true;
            }

            return retVal;
        }

        /// <summary>
        /// Returns appropriate registry main node string based on the operating system
        /// </summary>
        /// <returns>PelnoBex registry node</returns>
        private static string GetOSRegMainNode()
        {
            string regNode = "";
            if (Verify32Or64BitOS())
            {
                regNode = SQLKeys.SOFTWAREMicrosoftWindowCurrentVersion();
            }
            else
            {
                regNode = SQLKeys.SOFTWAREMicrosoftWindowsNTCurrentVersion();
            }
            return regNode; 
        }

        #endregion
        #region standard methods to get, set and enumerate PelnoBex registry Main Path

        /// <summary>
        /// Cleates PelnoBex registry main path based on the operating system
        /// This method does not write anything into registry
        /// </summary>
        /// <returns>The string value of the registry main path of PelnoBex</returns>
        public static string GetRegistryRootNode()
        {
            string regPath = "";
            string appName = "";

            try
            {
                appName = ParamCache.GlobalWizardParams.AppName;
            }
            catch
            {

            }

            if (appName == null || appName.Length == 0)
            {
                appName = SQLKeys.CommonTask();
            }

            regPath = GetOSRegMainNode() + SQLKeys.AppsNormenex() + appName + SQLKeys.SOFTWARENormenexApplications();
            return regPath;        
        }
        /// <summary>
        /// The method creates a new value or modifies an existing one
        /// for the registry subpath, i.e. Wizard Path, Install Path, e.t.c
        /// </summary>
        /// <param name="RegKey">The name of the registry subpath</param>
        /// <param name="RegValue">The string value of the subpath</param>
        public static void SetRegistryValue(string RegKey, string RegValue)
        {
            
                // CreateSubKey opens the node for writing and makes it first when it is missing.
                using (RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(GetRegistryRootNode()))
                {
                    regKey.SetValue(RegKey, RegValue);
                    regKey.Close();
                }
           
        }

        /// <summary>
        /// Opens the registry subpath of the package and reads the static variable value
        /// </summary>
        /// <param name="KeyName">Registry subpath name</param>
        /// <returns>string array value of the key name</returns>
        public static string[] GetLocalMachineStringArrayValue(string RegistryPath, string KeyName, bool Get64BitNode)
        {
            string[] retVal = null;

            try
            {
                RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryPath);

                // On a 64-bit OS, registry reflection for the key is disabled
                // or enabled depending on the requested node.
                if (!VerifyOSVersion() && Is64BitOS())
                {

                    // Obtain the handle to the subkey.
                    Type regKeyType = typeof(RegistryKey);
                    FieldInfo fi = regKeyType.GetField("hkey", BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static);
                    SafeHandle handle = (SafeHandle)fi.GetValue(regKey);

                    // The raw handle is only good as long as the key is open.
                    handle.DangerousGetHandle();

                    if (Get64BitNode)
                    {
                        RegDisableReflectionKey(handle.DangerousGetHandle());
                    }
                    else
                    {
                        RegEnableReflectionKey(handle.DangerousGetHandle());
                    }
                }

                retVal = (string[])regKey.GetValue(KeyName);                
                 regKey.Close();
            }
            catch (Exception)
            { }                   

            return retVal;
        }

        /// <summary>
        /// Opens the registry subpath of the package and reads the static variable value
        /// </summary>
        /// <param name="KeyName">Registry subpath name</param>
        /// <returns>string value of the key name</returns>
        public static string GetLocalMachineStringValue(string RegistryPath, string KeyName)
        {
            string retVal = "";
            try
            {
                RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryPath);
                // A missing key reads like a missing value, and is not logged: the exception logger
                // itself reads its folder through here.
                if (regKey == null)
                {
                    return null;
                }
                retVal = (string)regKey.GetValue(KeyName);
                regKey.Close();
            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
            return retVal;
        }
        /// <summary>
        /// Opens the registry subpath of the package and reads the static variable value
        /// </summary>
        /// <param name="KeyName">Registry subpath name</param>
        /// <returns>string value of the key name</returns>
        public static string GetLocalMachineStringValue(string KeyName)
        {
            RegistryPathStr = GetRegistryRootNode();
            return GetLocalMachineStringValue(RegistryPathStr, KeyName);
        }
        /// <summary>
        /// Opens the registry subpath of the package and reads the static variable value
        /// </summary>
        /// <param name="KeyName">Registry subpath name</param>
        /// <param name="DefualtValue">The default value to be used if
        /// the registry value is null</param>
        /// <returns>string value of the registry key name</returns>
        public static string GetLocalMachineStringValueWithDefault(string RegistryPath, string KeyName, string DefualtValue)
        {
            string retVal = GetLocalMachineStringValue(RegistryPath, KeyName);
            if (retVal == null )
            {
                retVal = DefualtValue;
            }
            return retVal;
        }
        /// <summary>
        /// Opens the registry subpath of the package and reads the static variable value
        /// </summary>
        /// <param name="KeyName">Registry subpath name</param>
        /// <param name="DefaultValue">The default value to be used if
        /// the registry value is null</param>
        /// <returns>string value of the registry key name</returns>
        public static string GetLocalMachineStringValueWithDefault(string KeyName, string DefaultValue)
        {
            RegistryPathStr = GetRegistryRootNode();
            return GetLocalMachineStringValueWithDefault(RegistryPathStr, KeyName, DefaultValue);
        }
        /// <summary>
        /// Opens the registry subpath of the application and enumerates its key
        /// and values to the global wiz params
        /// </summary>
        public static void LoadRegistrySubKeyToWizardParams()
        {
            RegistryPathStr = GetRegistryRootNode();
            LoadRegistrySubKeyToWizardParams(RegistryPathStr);
        }
        /// <summary>
        /// Opens the registry subpath of the application and enumerates its key
        /// and values to the global wiz params
        /// </summary>
        public static void LoadRegistrySubKeyToWizardParams( string RegistryPath )
        {
            try
            {
                RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryPath);
                string[] regValNames = regKey.GetValueNames();
                string valStr;

                foreach (string refName in regValNames)
                {
                    valStr = (string)regKey.GetValue(refName);
                    ParamCache.GlobalWizardParams.AddCustomParam( refName, valStr );
                }
                
                regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegistryUninstallMS);
                string path = (string)regKey.GetValue("");
                ParamCache.GlobalWizardParams.AddCustomParam( SQLKeys.PathToWizardExe(), path);

            }
            catch (Exception exc)
            {
                ExceptionLogger.PublishCATException(exc);
            }
        }
        #endregion
    }
}

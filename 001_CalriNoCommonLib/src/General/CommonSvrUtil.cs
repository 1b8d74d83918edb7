using System;
using System.IO;
using Microsoft.Win32;

namespace CalriNo.CommonLib.General
{
	/// <summary>
	/// Summary description for CommonSvrUtil.
	/// </summary>
	public class CommonSvrUtil
	{
        private static string m_strFlashPath;   //stored for performance purposes
        private static string m_strUSBPath;     //stored for performance purposes

		public CommonSvrUtil()
		{
		}

        /// <summary>
        /// Flash path used to store the EC1000 setup and job files
        /// </summary>
        public static string FullFlashPath
        {
            // Always ends in "\LEC"; with no storage path configured the result is just "\LEC".
            get
            {
                // Example: with PermFlashStoragePath "Flash" the result is "\Flash\LEC".
                string strPath = @"\LEC";
                // PermFlashStoragePath is empty when the registry value is missing.
                if (PermFlashStoragePath.Length > 0)
                    strPath = @"\" + PermFlashStoragePath + strPath;

                return strPath;
            }
        }

        /// <summary>
        /// USB path used to store the EC1000 job files
        /// </summary>
        public static string FullUSBPath
        {
            get
            {
                // Example: with the default "USBFlash" the result is "\USBFlash\LEC".
                string strPath = @"\LEC";
                if (PermUSBStoragePath.Length > 0)
                    strPath = @"\" + PermUSBStoragePath + strPath;

                return strPath;
            }
        }

        /// <summary>
        /// Path to the Config folder
        /// </summary>
        public static string FullConfigPath
        {
            get { return Path.Combine(FullFlashPath, "Config"); }
        }

        /// <summary>
        /// Path to the Flash Jobs path
        /// </summary>
        public static string FullFlashJobsPath
        {
            get { return Path.Combine(FullFlashPath, "Jobs"); }
        }
        /// <summary>
        /// Path to the USB Jobs path
        /// </summary>
        public static string FullUSBJobsPath
        {
            get { return Path.Combine(FullUSBPath, "Jobs"); }
        }
        
        /// <summary>
        /// Path to the Font Storage
        /// </summary>
        //note: We are sharing the same Font container as with WinLase. So this path will stay exist
        //so that we won't need to create another sepparate one.
        public static string FullFontsPath
        {
            get { return Path.Combine(FullFlashPath, "Fonts"); }
        }

        /// <summary>
        /// Perm path where job data is stored
        /// </summary>
        public static string PermFlashStoragePath
        {
            get
            {
                // Only a non-empty value is cached, so while the registry value is missing the key
                // is opened again on every access.
                if (m_strFlashPath == null || m_strFlashPath.Length == 0)
                {
                    String strKey = @"SOFTWARE\Seltanor Technologies\WinLaseServer\Install";
                    // Reads HKLM; under WOW64 a 32-bit process sees the redirected view of this
                    // key.
                    RegistryKey objKey = Registry.LocalMachine.OpenSubKey(strKey);
                    if (objKey != null)
                    {
                        object objFolder = objKey.GetValue("InstallFolder");
                        if (objFolder != null)
                            m_strFlashPath = objFolder.ToString();
                        objKey.Close();
                    }
                }
               
                return (m_strFlashPath == null) ? "" : m_strFlashPath;
            }
        }

        /// <summary>
        /// Perm path where job data is saved to USB, always set to "USBFlash".
        /// </summary>
        public static string PermUSBStoragePath
        {
            get
            {
                try
                {
                    // The value is always "USBFlash" after the first access, so the empty-string
                    // return below is not reached in practice.
                    if (m_strUSBPath == null || m_strUSBPath.Length == 0)
                    {
                        m_strUSBPath = "USBFlash";
                    }
                    return (m_strUSBPath == null) ? "" : m_strUSBPath;
                }
                catch (Exception e)
                {
                    Logging.Instance.Log(0, "Exception thrown in PermUSBStoragePath::PermFlashStorage.\n");
                    Logging.Instance.Log(0, e.ToString() + "\n");
                    return "";
                }
            }
        }
	}
}

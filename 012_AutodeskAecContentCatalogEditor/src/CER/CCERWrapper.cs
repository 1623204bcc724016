/*
 * Handles an unhandled AppDomain exception by writing a minidump of the current process into
 * DumpDir, starting the error-reporting executable from CERRootDir with an argument string,
 * waiting for it to exit, and then killing the process. The singleton Instance carries CERRootDir
 * and DumpDir, so both must be set before the handler runs: the dump path and the executable path
 * are built from them. GetCommandLineArgs first sets a shared separator field, then joins six
 * argument fragments. Each fragment ends with that separator: line breaks for display, spaces for
 * the real command line.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using Autodesk.Aec.Content.WizardFramework;

using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.CER
{
    partial class CCERWrapper
    {
        /// <summary>
        /// Shared by dumpMiniDump, which writes the file, and getDMPFile, which passes its path to
        /// the reporter, so both refer to the same file.
        /// </summary>
        private const string DMP_FILE_NAME = "CatalogEditor_dump.dmp";
        private const string PROD_SERVER_NAME = "https://errorreport.example";
        private const string SPACER = " ";
        private const string CARRIAGE_RETURN = "\r\n";
        private const string CEDDUMP = "senddmp.exe";
        private const string PRODUCT = "AutoCAD Civil 3D 2013";

        /// <summary>
        /// Created on the first read of Instance and kept for the process, so the static handler
        /// sees the directories set earlier.
        /// </summary>
        private static CCERWrapper _instance;

        /// <summary>
        /// Appended after every argument fragment; it is only set inside GetCommandLineArgs, so the
        /// fragment helpers are meant to be called through it.
        /// </summary>
        private string m_csSeparationChar;

        /// <summary>
        /// Native dump writer; the exception information is passed by reference so the native side
        /// reads the struct directly.
        /// </summary>
        [DllImport("DBGHELP.DLL", EntryPoint = "MiniDumpWriteDump")]
        private static extern int MiniDumpWriteDump(IntPtr hProcess, int ProcessId, IntPtr hFile, int DumpType, ref MINIDUMP_EXCEPTION_INFORMATION ExceptionParam, IntPtr UserStreamParam, IntPtr CallbackParam);

        public string CERRootDir
        {
            get;
            set;
        }

        public string DumpDir
        {
            get;
            set;
        }

        public static CCERWrapper Instance
        {
            get
            {
                if (null == _instance)
                {
                    _instance = new CCERWrapper();
                }

                return _instance;
            }
        }

        /// <summary>
        /// Order matters: the dump is written first so the file exists when the reporter starts,
        /// and the reporter is awaited before Kill ends the process.
        /// </summary>
        public static void DomainUnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            dumpMiniDump(System.Runtime.InteropServices.Marshal.GetExceptionPointers());

            //For the command line, the appXML is passed differently than what it is for displaying. Since
            //we are invoking the application with the parameters from the command line in this case. We need
            //to make sure we have a different version of the GCLA without the return char at the end of each line.
            //Otherwise the parameters are not passed successfully.
            unleashCERClient(Instance.CERRootDir, Instance.GetCommandLineArgs(false));

            //kill the currently running process
            System.Diagnostics.Process.GetCurrentProcess().Kill();
        }

        private static void dumpMiniDump(IntPtr ExceptionInfo)
        {
            CCERWrapper.MINIDUMP_EXCEPTION_INFORMATION eif;
            // Records the thread raising the unhandled exception event, matching the exception
            // pointers taken on that same thread.
            eif.ThreadId = AppDomain.GetCurrentThreadId();

            eif.ClientPointers = 1;  // If true, meaning data is used by calling process 
            eif.Exception = ExceptionInfo;

            // File.Create overwrites any existing file, so only the latest crash dump is kept
            // under the fixed name.
            System.IO.FileStream fs = System.IO.File.Create(Path.Combine(Instance.DumpDir, DMP_FILE_NAME));
            IntPtr handle = fs.SafeFileHandle.DangerousGetHandle();
            if (handle != System.IntPtr.Zero)
            {
                Process proc = Process.GetCurrentProcess();
                MiniDumpWriteDump(
                    proc.Handle,
                    proc.Id,
                    handle,
                    0, // DumpTypeNormal
                    ref eif,
                    IntPtr.Zero,
                    IntPtr.Zero);
                fs.Close();
            }
        }

        /// <summary>
        /// Blocks until the reporter exits, which keeps the process alive (and the dump file
        /// available) until reporting is done.
        /// </summary>
        private static void unleashCERClient(string cerFolder, string allParams)
        {
            Process proc = Process.Start(Path.Combine(cerFolder, CEDDUMP), allParams);

            proc.WaitForExit();
        }

        /// <summary>
        /// With true, arguments are separated by "\r\n" for display; with false, by single spaces
        /// so the string parses as one command line.
        /// </summary>
        public string GetCommandLineArgs( bool m_bForDisplay)
        {
            if (m_bForDisplay)
            {
                m_csSeparationChar = CARRIAGE_RETURN;
            }
            else
            {
                m_csSeparationChar = SPACER;
            }

            // Every fragment already ends with the separator, so the result carries a trailing
            // separator. For example, with false and LCID 1033 the locale part reads "/APPLOCALEID
            // 1033 ".
            string cSendParamStr = getProdInfo() +
                                   getLocaleID() +
                                   getDMPFile() +
                                   getUPIToken() +
                                   getCADSettingsPath() +
                                   getSerialNumber();

            return cSendParamStr;
        }

        private string getCADSettingsPath()
        {
            string str = "/CADSETTINGSPATH SOFTWARE";
            str += m_csSeparationChar;
            return str;
        }

        private string getDMPFile()
        {
            string str = "/DMP ";

            // Quotes keep a dump path containing spaces together as one argument.
            str = str + "\"" + Path.Combine(DumpDir, DMP_FILE_NAME) + "\"" + m_csSeparationChar;
            return str;
        }

        private string getLocaleID() 
        {
            // {0:D} writes the LCID as a plain decimal integer.
            return String.Format("/APPLOCALEID {0:D}", Thread.CurrentThread.CurrentUICulture.LCID) + m_csSeparationChar;
        }

        private string getProdInfo()
        {
            // The attribute quotes are emitted as \" so the whole XML element stays inside one
            // quoted /APPXML argument, e.g. registry_localeID=\"1033\".
            string prodXML = String.Format("/APPXML \"<ProductInformation name=\\\"{0}\\\" registry_localeID=\\\"{1}\\\" />\"{2}", 
                                            PRODUCT,
                                            Thread.CurrentThread.CurrentUICulture.LCID,
                                            m_csSeparationChar);
            return prodXML;
        }
        
        private string getSerialNumber()
        {
            return "/SERIALNUM 000-00000000" + m_csSeparationChar;
        }

        private string getUPIToken()
        {
            // The path is quoted and built under EditorHelper.InstalledLanguagePath, so it follows
            // the installed language folder.
            return "/UPITOKEN \"" + Path.Combine(EditorHelper.InstalledLanguagePath, @"upi\upiconfig.xml") + "\"" + m_csSeparationChar;
        }
    }
}

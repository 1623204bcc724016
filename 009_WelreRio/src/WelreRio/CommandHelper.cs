/*
 * Runs AutoCAD commands from managed code by passing a result buffer of command tokens to the
 * native acedCmdS entry point in accore.dll.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Runtime;
using btree = System.Collections;
using System.Runtime.InteropServices;

namespace WelreRio
{
    public class CommandHelper
    {
        const int RTREAL = 5001;
        const int RTSTR = 5005;
        const int RT3DPOINT = 5009;
        [DllImport("accore.dll", CallingConvention = CallingConvention.Cdecl)]
        private static extern Int32 acedCmdS(System.IntPtr pResbuf);
        private static Int32 Command(ResultBuffer args)
        {
            Int32 r = 0;
          // The unsafe block is needed only for ToPointer. When called from the application
          // context rather than a document, the command is skipped and 0 is returned.
          unsafe {
            if (!Application.DocumentManager.IsApplicationContext)
              r = acedCmdS((IntPtr)args.UnmanagedObject.ToPointer());
            return r;
          }
        }

        public void CommandFromResBuf(ResultBuffer args)
        {
            Command(args);
        }

        public void CommandFromString(string sCommand)
        {
            ResultBuffer lispRB = new ResultBuffer();
            lispRB.Add(new TypedValue((int)LispDataType.Text, sCommand));
            Command(lispRB);
        }
    }
}

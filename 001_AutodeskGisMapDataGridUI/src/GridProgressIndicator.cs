/*
 * Lets many short-lived objects share one progress indicator, so nested operations update the
 * dialog already on screen instead of opening a second one. All instances share a single static
 * indicator, a start count, and stacks of messages and cancel flags. Each instance pushes its
 * cancel flag when it is constructed and its message when it starts. The first Start shows the
 * indicator, and later Starts only retitle it. Each End pops those entries and restores the outer
 * message and cancel flag, and the End that brings the count back to zero hides the indicator.
 * Dispose calls End, so a using block pairs the two.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    // It handles the sharing of refrence of the same progress indicator object accross all instances
    public class GridProgressIndicator : IDisposable
    {
        /// <summary>
        /// Guards against starting or ending twice. A second Start or End on the same instance does
        /// nothing.
        /// </summary>
        private bool m_started;

        public GridProgressIndicator()
        {
            m_started = false;
            // The shared indicator and its stacks are created once and never reset, so they are
            // reused after the count returns to zero.
            if (null == sm_progress)
            {
                sm_progress = new Autodesk.Gis.Map.UI.ProgressIndicator();
                sm_messageStack = new Stack<string>();
                sm_cancelStack = new Stack<bool>();
            }
            sm_cancelStack.Push(false);
        }
        
        public void Start(string title, string message, int delaySeconds, Control parent)
        {
            if (!m_started)
            {
                // Takes the cancel flag from the top of the stack before showing, so any
                // ShowCancel set before Start is applied.
                sm_progress.ShowCancel = sm_cancelStack.Peek();

                // Only the first active instance starts the indicator. A nested one reuses it and
                // changes just its title and message.
                if (0 == sm_refCount)
                    sm_progress.Start(title, message, delaySeconds, parent);
                else
                {
                    sm_progress.Title = title;
                    sm_progress.Message = message;
                }
                
                sm_messageStack.Push(message);

                ++sm_refCount;
                m_started = true;
            }
        }

        public void Start(string title, string message, int delaySeconds, Point location)
        {
            if (!m_started)
            {
                sm_progress.ShowCancel = sm_cancelStack.Peek();

                if (0 == sm_refCount)
                    sm_progress.Start(title, message, delaySeconds, location);
                else
                {
                    sm_progress.Title = title;
                    sm_progress.Message = message;
                }

                sm_messageStack.Push(message);

                ++sm_refCount;
                m_started = true;
            }
        }

        public void Start(string title, string message, int delaySeconds)
        {
            if (!m_started)
            {
                sm_progress.ShowCancel = sm_cancelStack.Peek();

                if (0 == sm_refCount)
                    sm_progress.Start(title, message, delaySeconds);
                else
                {
                    sm_progress.Title = title;
                    sm_progress.Message = message;
                }

                sm_messageStack.Push(message);

                ++sm_refCount;
                m_started = true;
            }
        }

        public void End()
        {
            if (m_started)
            {
                m_started = false;
                // For example, when A starts and then B starts, the count is 2. When B ends, the
                // count drops to 1 and A's message and cancel flag are shown again. When A then
                // ends, the count reaches 0 and the indicator closes.
                --sm_refCount;

                sm_messageStack.Pop();
                sm_cancelStack.Pop();

                if (0 == sm_refCount)
                    sm_progress.End();
                else
                {
                    if (sm_messageStack.Count > 0)
                        sm_progress.Message = sm_messageStack.Peek();
                    if (sm_cancelStack.Count > 0)
                        sm_progress.ShowCancel = sm_cancelStack.Peek();
                }
            }
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsCanceled()
        {
            // Reflects the shared indicator, so a cancel is visible to every nested instance, not
            // only the one that showed the button.
            return sm_progress.IsCanceled();
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsInProgress()
        {
            return sm_progress.IsInProgress();
        }

        public String Title
        {
            // Titles are not stacked, unlike messages, so an End leaves the last title in place.
            set
            {
                sm_progress.Title = value;
            }
        }

        public String Message
        {
            set
            {
                // Replaces the top message entry, which belongs to the most recently started
                // instance, so a later End restores this text for the outer operation.
                sm_progress.Message = value;
                sm_messageStack.Pop();
                sm_messageStack.Push(value);
            }
        }

        public bool ShowCancel
        {
            [param: MarshalAs(UnmanagedType.U1)]
            set
            {
                // Replaces the top cancel flag, so the value survives as the restored flag when a
                // nested instance ends.
                sm_progress.ShowCancel = value;
                sm_cancelStack.Pop();
                sm_cancelStack.Push(value);
            }
        }

#region Static Members
        private static Autodesk.Gis.Map.UI.ProgressIndicator sm_progress = null;
        private static int sm_refCount = 0;

        private static Stack<string> sm_messageStack = null;
        private static Stack<Boolean> sm_cancelStack = null;
#endregion

#region Garbage Collection
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // managed objects to dispose
            if (disposing)
            {
                // Both paths just call End, which does nothing when this instance was never
                // started or has already ended, so disposing twice is harmless.
                End();
            }
            // unmanaged objects and destroy
            else
            {
                End();
            }
        }
#endregion
    }
}

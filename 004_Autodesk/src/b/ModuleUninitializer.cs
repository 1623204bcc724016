/*
 * Keeps a process-wide stack of EventHandler callbacks and runs them when the current AppDomain
 * unloads or the process exits. The static constructor builds the single instance, whose
 * constructor hooks both events. AddHandler pushes and SingletonDomainUnload walks the stack, both
 * under the same static lock.
 */
using System;
using System.Collections;
using System.Security;
using System.Security.Permissions;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Threading;



namespace b
{



internal class ModuleUninitializer : Stack
{

private static object @lock = new object();

internal static ModuleUninitializer _ModuleUninitializer;

[SecurityCritical]
static ModuleUninitializer()
{
  _ModuleUninitializer = new ModuleUninitializer();
}

[PrePrepareMethod]
[SecurityCritical]private void SingletonDomainUnload(object source, EventArgs arguments)
{
  // lockTaken becomes true only once Enter holds the lock, so the finally block never exits a lock
  // it doesn't own.
  bool lockTaken = false;
  try
  {
    Monitor.Enter(@lock, ref lockTaken);
    IEnumerator enumerator = GetEnumerator();
    try
    {
      // Stack enumerates from the top, so after AddHandler(A) then AddHandler(B), B runs before A.
      // Nothing is popped, so each event that fires runs the whole stack again. A throwing handler
      // stops the rest.
      while (enumerator.MoveNext())
      {
        EventHandler eventHandler = (EventHandler)enumerator.Current;
        eventHandler(source, arguments);
      }
    }
    finally
    {
      IDisposable disposable = enumerator as IDisposable;
      if (disposable != null)
      {
        disposable.Dispose();
      }
    }
  }
  finally
  {
    if (lockTaken)
    {
      Monitor.Exit(@lock);
    }
  }
}


[SecuritySafeCritical]internal void AddHandler(EventHandler handler)
{
  bool lockTaken = false;
  try
  {
    Monitor.Enter(@lock, ref lockTaken);
    // The handler is prepared at registration so that calling it during unload needs no
    // preparation then.
    RuntimeHelpers.PrepareDelegate(handler);
    Push(handler);
  }
  finally
  {
    if (lockTaken)
    {
      Monitor.Exit(@lock);
    }
  }
}

[SecuritySafeCritical]private ModuleUninitializer()
{
  EventHandler eventHandler = new EventHandler(this.SingletonDomainUnload);
  AppDomain.CurrentDomain.DomainUnload += eventHandler;
  AppDomain.CurrentDomain.ProcessExit += eventHandler;
}


}

}

/*
 * Exposes three static progress events, for start, change and end, which code in this assembly
 * raises through StartProgress, ChangeProgress and EndProgress. Each event keeps its handler list
 * in a private static delegate field. Its add and remove accessors update that field with a
 * compare-and-swap loop, so concurrent subscribers do not overwrite each other. Because the fields
 * are static, every subscriber hears every operation's progress, whatever sender is passed. The
 * raise methods swallow any exception, so a failing handler, or no handler at all, never reaches
 * the reporting code.
 */
using System;
using System.Runtime.CompilerServices;
namespace RainCAD
{
  /// <summary>
  /// Contains events raised by the RainCAD Core Library.
  /// </summary>
  public class RcEvents
  {
    /// <summary>
    /// Backing list for ProgressStarted; null until the first handler is added.
    /// </summary>
    private static ProgressStartedEventHandler ProgressStartedEvent;
    /// <summary>
    /// Raised when an operation will report progress.
    /// </summary>
    public static event ProgressStartedEventHandler ProgressStarted
    {
      add
      {
        ProgressStartedEventHandler handler_old = ProgressStartedEvent;
        ProgressStartedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          ProgressStartedEventHandler handler_new = (ProgressStartedEventHandler)System.Delegate.Combine(handler_assumed, value);
          // Publishes the combined list only if the field still holds the snapshot it was built
          // from; if another thread changed it meanwhile, CompareExchange returns the newer value
          // and the loop retries on that.
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressStartedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
      remove
      {
        ProgressStartedEventHandler handler_old = ProgressStartedEvent;
        ProgressStartedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          // Removing a handler that was never added leaves the list as it was.
          ProgressStartedEventHandler handler_new = (ProgressStartedEventHandler)System.Delegate.Remove(handler_assumed, value);
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressStartedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
    }
    /// <summary>
    /// Backing list for ProgressChanged, updated with the same retry loop.
    /// </summary>
    private static ProgressChangedEventHandler ProgressChangedEvent;
    /// <summary>
    /// Raised when an operation reports a progress update. 
    /// </summary>
    public static event ProgressChangedEventHandler ProgressChanged
    {
      add
      {
        ProgressChangedEventHandler handler_old = ProgressChangedEvent;
        ProgressChangedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          ProgressChangedEventHandler handler_new = (ProgressChangedEventHandler)System.Delegate.Combine(handler_assumed, value);
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressChangedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
      remove
      {
        ProgressChangedEventHandler handler_old = ProgressChangedEvent;
        ProgressChangedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          ProgressChangedEventHandler handler_new = (ProgressChangedEventHandler)System.Delegate.Remove(handler_assumed, value);
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressChangedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
    }
    /// <summary>
    /// Backing list for ProgressEnded, updated with the same retry loop.
    /// </summary>
    private static ProgressEndedEventHandler ProgressEndedEvent;
    /// <summary>
    /// Raised when an operation reports progress is complete. 
    /// </summary>
    public static event ProgressEndedEventHandler ProgressEnded
    {
      add
      {
        ProgressEndedEventHandler handler_old = ProgressEndedEvent;
        ProgressEndedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          ProgressEndedEventHandler handler_new = (ProgressEndedEventHandler)System.Delegate.Combine(handler_assumed, value);
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressEndedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
      remove
      {
        ProgressEndedEventHandler handler_old = ProgressEndedEvent;
        ProgressEndedEventHandler handler_assumed;
        do
        {
          handler_assumed = handler_old;
          ProgressEndedEventHandler handler_new = (ProgressEndedEventHandler)System.Delegate.Remove(handler_assumed, value);
          handler_old = System.Threading.Interlocked.CompareExchange(ref ProgressEndedEvent, handler_new, handler_assumed);
        }
        while (!((object)handler_old == (object)handler_assumed));
      }
    }
    /// <summary>
    /// Handlers run synchronously on the caller's thread. With no subscriber, invoking the null
    /// field throws and the exception is discarded; a handler that throws also stops the handlers
    /// after it in the list.
    /// </summary>
    internal static void StartProgress(object sender, RcProgressChangedEventArgs e)
    {
      try
      {
        ProgressStartedEvent(sender, e);
      }
      catch (Exception ex)
      {
      }
    }
    /// <summary>
    /// Same invocation and exception handling as StartProgress.
    /// </summary>
    internal static void ChangeProgress(object sender, RcProgressChangedEventArgs e)
    {
      try
      {
        ProgressChangedEvent(sender, e);
      }
      catch (Exception ex)
      {
      }
    }
    /// <summary>
    /// Same invocation and exception handling as StartProgress.
    /// </summary>
    internal static void EndProgress(object sender, RcProgressChangedEventArgs e)
    {
      try
      {
        ProgressEndedEvent(sender, e);
      }
      catch (Exception ex)
      {
      }
    }
  }
}

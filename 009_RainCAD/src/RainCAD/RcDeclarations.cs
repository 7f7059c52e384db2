/*
 * Declares three delegate types for progress start, change and end events, each taking the sender
 * and an RcProgressChangedEventArgs.
 */
using System.ComponentModel;

namespace RainCAD
{
    public delegate void ProgressStartedEventHandler(object sender, RcProgressChangedEventArgs e);
    public delegate void ProgressChangedEventHandler(object sender, RcProgressChangedEventArgs e);
    public delegate void ProgressEndedEventHandler(object sender, RcProgressChangedEventArgs e);
}

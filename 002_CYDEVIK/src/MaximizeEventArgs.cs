/*
 * Carries one read-only bool to handlers of maximize events.
 */
using System;

namespace CYDEVIK
{
  public class MaximizeEventArgs : EventArgs
  {
    public readonly bool Value;
    public MaximizeEventArgs(bool value)
    {
      this.Value = value;
    }
  }
}

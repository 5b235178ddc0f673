/*
 * Wraps a typed EventHandler behind the untyped Receive method, passing the arguments through
 * after a runtime type check. A null handler makes Receive a no-op.
 */
using System;

namespace Minetec.Common.GlobalEvent
{
  public class GlobalWeakHandler<TEventArgs> : IGlobalWeakHandler where TEventArgs : EventArgs
  {
    private EventHandler<TEventArgs> _Handler;

    public GlobalWeakHandler (EventHandler<TEventArgs> handler) {
      _Handler = handler;
    }

    public void Receive (object sender, EventArgs e) {
      // A null e also fails this test and throws.
      if (e is TEventArgs == false)
        throw new InvalidOperationException ("Can not raise event with wrong type of arguments.");

      if (_Handler != null)
        _Handler (sender, (TEventArgs) e);
    }
  }
}

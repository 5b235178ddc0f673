/*
 * Dispatches event arguments to handlers registered for the exact EventArgs type, holding each
 * handler through a WeakReference. Send walks the listener list under a lock and sets
 * _LockRegister while it dispatches. Registrations, unregistrations and nested Send calls made
 * during that walk are queued in _RegisterList, _UnRegisterList and sendList, and are applied once
 * the walk ends. Handlers found dead during dispatch are queued for removal the same way. Entries
 * are compared by event type plus referenced target, so a handler can be registered only once for
 * each EventArgs type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Timers;
using Minetec.Common.Properties;

namespace Minetec.Common.GlobalEvent
{
    class GlobalEventsManager : IGlobalEventsManager
    {
        #region Constructors
        public GlobalEventsManager()
        {
            _Listerner = new List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>();
            _RegisterList = new List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>();
            _UnRegisterList = new List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>();
            sendList = null;
            _LockRegister = false;
        }
        #endregion

        #region · IGlobalEventsManager ·

        /// <summary>
        /// The lock is re-entrant, so a handler that calls Send, Register or Unregister on the same
        /// thread gets past it and finds _LockRegister set; other threads wait until the dispatch
        /// is finished.
        /// </summary>
        public void Send(object sender, EventArgs e)
        {
            lock(_Lock)
            {
                // A Send from inside a handler is queued, because running it now would change
                // _Listerner while the outer loop is still enumerating it.
                if (_LockRegister)
                {
                    if (sendList == null)
                        sendList = new List<KeyValuePair<object, EventArgs>>();
                    sendList.Add(new KeyValuePair<object, EventArgs>(sender, e));
                    return;
                }
                _LockRegister = true;
                try
                {
                    // The match uses exact type equality, so a handler registered for a base
                    // EventArgs type does not receive derived arguments.
                    var iKeyValuePairs = _Listerner.Cast<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>().Where(keyValuePair => keyValuePair.Key == e.GetType()) ;
                    foreach (var iKeyValuePair in iKeyValuePairs)
                    {
                        KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> _KeyValuePair = iKeyValuePair;
                        // A collected handler is not called but queued for removal, since
                        // _Listerner must not change during this enumeration.
                        if (_KeyValuePair.Value.IsAlive)
                            _KeyValuePair.Value.Target.Receive(sender, e);
                        else
                            _UnRegisterList.Add(_KeyValuePair);
                    }
                    // Registrations queued by handlers during dispatch are added here, so those
                    // handlers first receive events on the next Send.
                    foreach (var iKeyValuePair in _RegisterList)
                    {
                        KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> _KeyValuePair = iKeyValuePair;
                        _Listerner.Add(_KeyValuePair);
                    }

                    _RegisterList.Clear();

                    // Each queued entry removes every listener with the same event type and
                    // target.
                    foreach (var iKeyValuePair in _UnRegisterList)
                    {
                        KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> _KeyValuePair = iKeyValuePair;
                        _Listerner.RemoveAll(keyValuePair => new GlobalWeakHandlerComparer().Equals(keyValuePair, _KeyValuePair));
                    }
                    _UnRegisterList.Clear();
                }
                finally
                {
                    // The flag is cleared even when a handler throws, so later calls do not keep
                    // queueing.
                    _LockRegister = false;
                }
                // The deferred list is swapped out before replay, so sends queued during the
                // replay go to a fresh list; each replayed Send runs its own full dispatch.
                if (sendList != null)
                {
                    var iSendList = sendList;
                    sendList = new List<KeyValuePair<object, EventArgs>>();
                    foreach (var iSend in iSendList)
                        Send(iSend.Key, iSend.Value);
                }
            }
        }

        /// <summary>
        /// A pair that already exists, by type and target, in the live list or the pending list
        /// throws GlobalEventException.
        /// </summary>
        void IGlobalEventsManager.Register<TEventArgs>(IGlobalWeakHandler globalWeakHandler)
        {
            lock(_Lock)
            {
                if (_RegisterList.Contains(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)), new GlobalWeakHandlerComparer() )
                    ||  _Listerner.Contains(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)), new GlobalWeakHandlerComparer()  ) )
                    throw new GlobalEventException(Errors.GLOBALEVENT_NOT_REGISTERED_CAUSE, "Register GlobalEvent", "");

                // While a dispatch is running, the entry is queued instead of being added to the
                // list under enumeration.
                if (_LockRegister)
                    _RegisterList.Add(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)));
                else
                    _Listerner.Add(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)));
            }
        }

        /// <summary>
        /// Throws when the pair is in neither list; during a dispatch the removal is queued and
        /// applied after the walk.
        /// </summary>
        void IGlobalEventsManager.Unregister<TEventArgs>(IGlobalWeakHandler globalWeakHandler)
        {
            lock (_Lock)
            {
                if (!_RegisterList.Contains(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)), new GlobalWeakHandlerComparer())
                    && !_Listerner.Contains(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)), new GlobalWeakHandlerComparer()))
                    throw new GlobalEventException(Errors.GLOBALEVENT_NOT_UNREGISTERED_CAUSE, "Register GlobalEvent", "");
                
                if (_LockRegister)
                    _UnRegisterList.Add(new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler)));
                else
                {
                    var entry = new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(typeof(TEventArgs), new WeakReference<IGlobalWeakHandler>(globalWeakHandler));
                    _Listerner.RemoveAll(keyValuePair => new GlobalWeakHandlerComparer().Equals(keyValuePair, entry));
                }
            }
        }

        /// <summary>
        /// Two entries are equal when their event types match and their weak references point at
        /// the same target, even if the WeakReference objects differ.
        /// </summary>
        private class GlobalWeakHandlerComparer : IEqualityComparer<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>
        {
            #region Implementation of IEqualityComparer<in T>
            public bool Equals(KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> x, KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> y)
            {
                return x.Key == y.Key && x.Value.Target==y.Value.Target;
            }

            public int GetHashCode(KeyValuePair<Type, WeakReference<IGlobalWeakHandler>> obj)
            {
                return obj.Key.GetHashCode() ^ obj.Value.Target.GetHashCode();
            }
            #endregion
        }
        #endregion

        #region · Contains ·
        /// <summary>
        /// Checks only the live list, so a handler queued during a dispatch is not reported yet.
        /// </summary>
        public bool Contains<TEventArgs>(IGlobalWeakHandler globalWeakHandler) where TEventArgs : EventArgs
        {
            return _Listerner.Contains(
                                new KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>(
                                typeof(TEventArgs),
                                new WeakReference<IGlobalWeakHandler>(globalWeakHandler)), new GlobalWeakHandlerComparer());
        }
        #endregion

        #region · Count ·
        /// <summary>
        /// Counts live entries for the exact type, including ones whose target may already be
        /// collected but that no Send has pruned yet.
        /// </summary>
        public int Count<TEventArgs>() where TEventArgs : EventArgs
        {
            var iKeyValuePairs = _Listerner.Cast<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>>().Where(keyValuePair => keyValuePair.Key == typeof(TEventArgs));
            return iKeyValuePairs.Count();
        }
        #endregion

        #region Internals
        /// <summary>
        /// Static, so every instance of the manager shares this one lock.
        /// </summary>
        private static readonly object _Lock = new object();

        /// <summary>
        /// True while Send is enumerating _Listerner; while it is set, the other methods queue
        /// their changes.
        /// </summary>
        bool _LockRegister;

        private List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>> _Listerner;

        private List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>> _RegisterList;

        private List<KeyValuePair<Type, WeakReference<IGlobalWeakHandler>>> _UnRegisterList;

        /// <summary>
        /// Sends made from inside a dispatch, replayed in order once it ends; null until the first
        /// one arrives.
        /// </summary>
        List<KeyValuePair<object, EventArgs>> sendList;
        #endregion

    }
}

/*
 * Process-wide message bus between view models, keyed by notification type. Register stores each
 * action behind a weak reference to its recipient, with an optional code, in a per-type list. Send
 * runs the stored actions for the type, either all of them or only those whose code matches.
 * Unregister unloads matching entries instead of removing them, so later sends skip them.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace altatec.MVVM.Communication
{
    /// <summary>
    /// Pairs a stored action with its code; entries registered without a code carry null.
    /// </summary>
    public class ActionIdentifier
    {
        public WeakReferenceAction Action { get; set; }
        public string IdentificationCode { get; set; }
    }

    public class ViewModelCommunicator : IViewModelCommunicator
    {
        private static ViewModelCommunicator instance;

        private static object lockObject = new object(); 
        
        /// <summary>
        /// Keyed by the generic argument, not the runtime type. Send&lt;Base&gt; with a derived
        /// object reaches only handlers registered for Base.
        /// </summary>
        private Dictionary<System.Type, List<ActionIdentifier>> references = new Dictionary<System.Type, List<ActionIdentifier>>();

        private ViewModelCommunicator()
        {
        }

        public static ViewModelCommunicator Instance
        {
            get
            {
                lock (lockObject)
                {
                    // The singleton is created lazily under lockObject, so concurrent first calls
                    // share one instance.
                    if (instance == null)
                        instance = new ViewModelCommunicator();

                    return instance;
                }
            }
        }

        public void Register<TNotification>(object recipient, Action<TNotification> action)
        {
            this.Register(recipient, null, action);
        }

        /// <summary>
        /// Registrations are not merged: the same recipient registered twice runs twice per send.
        /// </summary>
        public void Register<TNotification>(object recipient, string identCode, Action<TNotification> action)
        {
            Type type = typeof(TNotification);
            if (!references.ContainsKey(type))
                references.Add(type, new List<ActionIdentifier>());

            ActionIdentifier identifier = new ActionIdentifier();
            identifier.Action = new WeakReferenceAction<TNotification>(recipient, action);
            identifier.IdentificationCode = identCode;

            // Entries are appended, so Send runs them in registration order.
            references[type].Add(identifier);
        }

        public void Send<TNotification>(TNotification notification)
        {
            Type type = typeof(TNotification);

            // Sending a type that was never registered reaches no one.
            List<ActionIdentifier> actions;
            if (!references.TryGetValue(type, out actions))
                return;
            // Every entry of this type runs, whatever its code. Unloaded entries and entries whose
            // recipient has been collected stay in the list but do nothing when executed.
            foreach (ActionIdentifier id in actions)
            {
                // Generic entries receive the notification; plain WeakReferenceAction entries run
                // without it.
                IActionParameter action = id.Action as IActionParameter;
                if (action != null)
                    action.ExecuteWithParameter(notification);
                else
                    id.Action.Execute();
            }
        }

        public void Send<TNotification>(TNotification notification, string identCode)
        {
            Type type = typeof(TNotification);

            List<ActionIdentifier> actions;
            if (!references.TryGetValue(type, out actions))
                return;
            foreach (ActionIdentifier id in actions)
            {
                // Ordinal string equality, so a null code here matches only entries registered
                // without a code.
                if (id.IdentificationCode == identCode)
                {
                    IActionParameter action = id.Action as IActionParameter;
                    if (action != null)
                        action.ExecuteWithParameter(notification);
                    else
                        id.Action.Execute();
                }
            }
        }

        public void Unregister<TNotification>(object recipient)
        {
            this.Unregister<TNotification>(recipient, null);
        }

        public void Unregister<TNotification>(object recipient, string identCode)
        {
            bool lockTaken = false;
            try
            {
                // The lockTaken form releases the monitor in finally only if Enter actually
                // acquired it.
                Monitor.Enter(references, ref lockTaken);

                // TNotification does not narrow the scan: matching entries under every
                // notification type are unloaded.
                foreach (Type key in references.Keys)
                {
                    foreach (ActionIdentifier id in references[key])
                    {
                        // The recipient is matched by reference. Entries already unloaded have a
                        // null Target and are passed over.
                        if (id.Action != null && id.Action.Target != null && id.Action.Target.Target == recipient)
                            if (string.IsNullOrEmpty(identCode) || (!string.IsNullOrEmpty(identCode) && !string.IsNullOrEmpty(id.IdentificationCode) && id.IdentificationCode.Equals(identCode)))
                                id.Action.Unload();
                    }
                }
            }
            finally
            {
                if (lockTaken) Monitor.Exit(references);
            }
        }
    }
}

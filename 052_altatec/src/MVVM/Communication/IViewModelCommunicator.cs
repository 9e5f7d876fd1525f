/*
 * Declares an internal messaging contract keyed by notification type and an optional ident code,
 * with Register, Send and Unregister overloads for both forms.
 */
using System;

namespace altatec.MVVM.Communication
{
    interface IViewModelCommunicator 
    {
        void Register<TNotification>(object recipient, System.Action<TNotification> action);
        void Register<TNotification>(object recipient, string identCode, System.Action<TNotification> action);
        void Send<TNotification>(TNotification notification);
        void Send<TNotification>(TNotification notification, string identCode);
        void Unregister<TNotification>(object recipient);
        void Unregister<TNotification>(object recipient, string identCode);
    }
}

/*
 * Typed form of WeakReferenceAction: it passes a null action to the base and keeps the Action<T>
 * here. It relies on the base's weak target for both liveness and unloading.
 */
using System;

namespace altatec.MVVM.Communication
{
    public class WeakReferenceAction<T> : WeakReferenceAction, IActionParameter
    {
        private Action<T> action;

        public WeakReferenceAction(object target, Action<T> action) : base(target, null)
        {
            this.action = action;
        }

        /// <summary>
        /// This hides the base Execute. It runs with default(T); called through a base-typed
        /// reference, the base version runs instead and does nothing.
        /// </summary>
        public void Execute()
        {
            // Base.Target is null after Unload, so unloading stops this action even though its own
            // field is not cleared.
            if (this.action != null && base.Target != null && base.Target.IsAlive)
                this.action(default(T));
        }

        public void Execute(T parameter)
        {
            if (this.action != null && base.Target != null && base.Target.IsAlive)
                this.action(parameter);
        }

        public Action<T> Action
        {
            get
            {
                return action;
            }
        }

        public void ExecuteWithParameter(object parameter)
        {
            // A parameter that is not a T throws InvalidCastException, and null throws when T is a
            // value type.
            this.Execute( (T)parameter );
        }
    }
}

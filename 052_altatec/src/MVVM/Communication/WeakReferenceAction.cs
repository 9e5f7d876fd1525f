/*
 * Stores an action along with a weak reference to its owner, so holding the action does not keep
 * the owner alive. Execute runs the action only while the owner lives and Unload has not been
 * called. Unload clears both references for good.
 */
using System;

namespace altatec.MVVM.Communication
{
    public class WeakReferenceAction
    {

        private WeakReference target;
        private Action action;

        public WeakReferenceAction(object target, Action action)
        {
            this.target = new WeakReference(target);
            this.action = action;
        }

        public WeakReference Target
        {
            get
            {
                return target;
            }
        }

       public void Execute()
        {
            // The action is skipped once the owner has been collected or the entry has been
            // unloaded.
            if (this.action != null && this.target != null && this.target.IsAlive)
                this.action();
        }

        public void Unload()
        {
            // With target null, Target returns null, which Unregister checks to skip entries
            // already unloaded.
            target = null;
            action = null;
        }
    }
}

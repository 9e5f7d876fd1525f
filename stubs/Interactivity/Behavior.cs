// Stand-in for System.Windows.Interactivity (Blend SDK): Behavior, Behavior<T>, BehaviorCollection and
// Interaction.Behaviors. A behavior is attached to one element (AssociatedObject), OnAttached runs on Attach and
// OnDetaching on Detach; adding it to Interaction.GetBehaviors(element) attaches it.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Windows.Media.Animation;

namespace System.Windows.Interactivity
{
    public interface IAttachedObject
    {
        DependencyObject AssociatedObject { get; }
        void Attach(DependencyObject dependencyObject);
        void Detach();
    }

    public abstract class Behavior : Animatable, IAttachedObject
    {
        private readonly Type associatedType;
        internal Behavior(Type associatedType) { this.associatedType = associatedType; }

        protected DependencyObject AssociatedObjectBase { get; private set; }
        DependencyObject IAttachedObject.AssociatedObject => AssociatedObjectBase;

        public void Attach(DependencyObject dependencyObject)
        {
            if (dependencyObject == AssociatedObjectBase) return;
            if (AssociatedObjectBase != null) throw new InvalidOperationException("The behavior is already attached to another element.");
            if (dependencyObject != null && !associatedType.IsInstanceOfType(dependencyObject))
                throw new InvalidOperationException("The behavior can only be attached to a " + associatedType.Name + ".");
            AssociatedObjectBase = dependencyObject;
            OnAttached();
        }

        public void Detach()
        {
            OnDetaching();
            AssociatedObjectBase = null;
        }

        protected virtual void OnAttached() { }
        protected virtual void OnDetaching() { }
        protected override Freezable CreateInstanceCore() => (Freezable)Activator.CreateInstance(GetType());
    }

    public abstract class Behavior<T> : Behavior where T : DependencyObject
    {
        protected Behavior() : base(typeof(T)) { }
        protected T AssociatedObject => (T)AssociatedObjectBase;
    }

    /// <summary>
    /// The behaviors of one element, a freezable collection as Blend's: as a value of the element it takes the element
    /// as its inheritance context and hands it on to its behaviors, so their bindings see the element's DataContext.
    /// A behavior added is attached to the element, one removed is detached.
    /// </summary>
    public sealed class BehaviorCollection : FreezableCollection<Behavior>
    {
        internal DependencyObject Owner;
        private readonly List<Behavior> attached = new List<Behavior>();

        public BehaviorCollection()
        {
            ((INotifyCollectionChanged)this).CollectionChanged += OnCollectionChanged;
        }

        // Compared with the behaviors attached so far, as a Clear reports no old items.
        private void OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            foreach (Behavior b in attached.Except(this).ToList()) { b.Detach(); attached.Remove(b); }
            if (Owner != null) foreach (Behavior b in this.Except(attached).ToList()) { b.Attach(Owner); attached.Add(b); }
        }

        protected override Freezable CreateInstanceCore() => new BehaviorCollection();
    }

    public static class Interaction
    {
        private static readonly DependencyProperty BehaviorsProperty = DependencyProperty.RegisterAttached(
            "ShadowBehaviors", typeof(BehaviorCollection), typeof(Interaction), new FrameworkPropertyMetadata(null));

        public static BehaviorCollection GetBehaviors(DependencyObject obj)
        {
            var behaviors = (BehaviorCollection)obj.GetValue(BehaviorsProperty);
            if (behaviors == null)
            {
                behaviors = new BehaviorCollection { Owner = obj };
                obj.SetValue(BehaviorsProperty, behaviors);
            }
            return behaviors;
        }
    }
}

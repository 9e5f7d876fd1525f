/*
 * Supplies a ListView view mode (a ViewBase) whose look comes from resources. It shares
 * WrapPanel's item size dependency properties, exposes a template and several brushes as plain CLR
 * properties, and names its own style and item container style through ComponentResourceKeys built
 * from the runtime type.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace altatec.Style
{ 
    class MyTileView : ViewBase
    {

        #region Item Dimension properties
        /// <summary>
        /// AddOwner reuses WrapPanel's existing property identifier and metadata instead of
        /// registering a new property, so both types share the same ItemWidth property.
        /// </summary>
        public static readonly DependencyProperty ItemWidthProperty = WrapPanel.ItemWidthProperty.AddOwner(typeof(MyTileView));

        public static readonly DependencyProperty ItemHeightProperty = WrapPanel.ItemHeightProperty.AddOwner(typeof(MyTileView));

        public double ItemWidth
        {
            get { return (double)GetValue(ItemWidthProperty); }
            set { SetValue(ItemWidthProperty, value); }
        }

        public double ItemHeight
        {
            get { return (double)GetValue(ItemHeightProperty); }
            set { SetValue(ItemHeightProperty, value); }
        }
        #endregion

        #region Brush properties

        /// <summary>
        /// These are plain fields rather than dependency properties, so setting the brushes later
        /// raises no change notification.
        /// </summary>
        private Brush disabledForeground = Brushes.Red;
        private Brush disabledBackground = Brushes.Aqua;
        private Brush disabledBorder = Brushes.Gold;
        private Brush selectedBackground = Brushes.Transparent;
        private Brush selectedBorderBrush = Brushes.Aqua;
        
      
        #endregion

        /// <summary>
        /// This is a plain CLR property that stays null until it is set, and assigning it raises no
        /// change notification.
        /// </summary>
        public DataTemplate ItemTemplate
        {
            get { return itemTemplate; }
            set { itemTemplate = value; }
        }
        private DataTemplate itemTemplate;

        public Brush DisabledForeground
        {
            get { return disabledForeground; }
            set { disabledForeground = value; }
        }

        public Brush DisabledBackground
        {
            get { return disabledBackground; }
            set { disabledBackground = value; }
        }

        public Brush DisabledBorder
        {
            get { return disabledBorder; }
            set { disabledBorder = value; }
        }

        public Brush SelectedBackground
        {
            get { return selectedBackground; }
            set { selectedBackground = value; }
        }

        public Brush SelectedBorderBrush
        {
            get { return selectedBorderBrush; }
            set { selectedBorderBrush = value; }
        }
       

        protected override object DefaultStyleKey
        {
            get
            {
                Type type = this.GetType();
                // The key uses GetType(), not typeof(MyTileView). A subclass named Derived
                // therefore looks up (Derived, "MyTileView") and needs its own resource under that
                // key.
                return new ComponentResourceKey(this.GetType(), "MyTileView");
            }
        }

        protected override object ItemContainerDefaultStyleKey
        {
            get
            {
                Type type = this.GetType();
                // Item containers are keyed the same way, with the resource id "MyTileViewItem"
                // paired with the runtime type.
                return new ComponentResourceKey(this.GetType(), "MyTileViewItem");
            }
        }
    }
}

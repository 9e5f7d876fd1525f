using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Threading;
using Microsoft.VisualBasic.CompilerServices;
namespace altatec.dms
{
    public partial class MainWindow : Window, IComponentConnector
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("ListView1")]
        private ListBox _ListView1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [AccessedThroughProperty("ListView2")]
        private ListBox _ListView2;
        private bool _contentLoaded;

        internal virtual ListBox ListView1
        {
            get
            {
                return this._ListView1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                SelectionChangedEventHandler value2 = new SelectionChangedEventHandler(this.ListView1_SelectionChanged);
                if (this._ListView1 != null)
                {
                    this._ListView1.SelectionChanged -= value2;
                }
                this._ListView1 = value;
                if (this._ListView1 != null)
                {
                    this._ListView1.SelectionChanged += value2;
                }
            }
        }
        internal virtual ListBox ListView2
        {
            get
            {
                return this._ListView2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                SelectionChangedEventHandler value2 = new SelectionChangedEventHandler(this.ListView2_SelectionChanged);
                if (this._ListView2 != null)
                {
                    this._ListView2.SelectionChanged -= value2;
                }
                this._ListView2 = value;
                if (this._ListView2 != null)
                {
                    this._ListView2.SelectionChanged += value2;
                }
            }
        }
        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (this._contentLoaded)
            {
                return;
            }
            this._contentLoaded = true;
            System.Uri resourceLocater = new System.Uri("/altatec.dms;component/mainwindow.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }
        [DebuggerNonUserCode()]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    this.ListView1 = (ListBox)target;
                    break;
                case 2:
                    this.ListView2 = (ListBox)target;
                    break;
                default:
                    this._contentLoaded = true;
                    break;
            }
        }
    }
}

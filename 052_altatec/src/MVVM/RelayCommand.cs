using System;
using System.Diagnostics;
using System.Windows.Input;
namespace altatec.MVVM
{
    /// <summary>
    /// Generic RelayCommand
    /// </summary>
    public class RelayCommand<TParameter> : ICommand
    {
        #region Private fields

        private Action<TParameter> _execute;
        private Predicate<TParameter> _canExecute;
        /// <summary>
        /// Starts false, so the first CanExecute that returns true raises CanExecuteChanged once.
        /// </summary>
        private bool _lastCanExecute;

        #endregion

        #region Constructors 

        /// <summary>
        /// Creates a new command that can always execute.
        /// </summary>
        public RelayCommand(Action<TParameter> execute)
        {
            if (execute == null)
            {
                throw new ArgumentNullException("execute");
            }
                
            _execute = execute;
        }

        /// <summary>
        /// Creates a new command whose availability is decided by canExecute.
        /// </summary>
        public RelayCommand(Predicate<TParameter> canExecute, Action<TParameter> execute)
        {
            if (canExecute == null)
            {
                throw new ArgumentNullException("canExecute");
            }
                
            if (execute == null)
            {
                throw new ArgumentNullException("execute");
            }
                
            _canExecute = canExecute;
            _execute = execute;
        }

        #endregion // Constructors

        #region ICommand Members

        public event EventHandler CanExecuteChanged;

        /// <summary>
        /// The event is raised from inside CanExecute. WPF then queries again, gets the same
        /// result, and no further event follows, which ends the loop.
        /// </summary>
        public bool CanExecute(object parameter)
        {
            if (_canExecute != null)
            {
                // The parameter is cast directly. A null parameter with a value-type TParameter,
                // or an object of another type, throws here.
                bool tempCanExecute = _canExecute((TParameter)parameter);

                if (tempCanExecute != _lastCanExecute)
                {
                    _lastCanExecute = tempCanExecute;
                    if (CanExecuteChanged != null)
                    {
                        CanExecuteChanged(this, EventArgs.Empty);
                    }
                        
                }

                return tempCanExecute;
            }

            // Without a predicate the command is always enabled and CanExecuteChanged is never
            // raised.
            return true;
        }

        public void Execute(object parameter)
        {
            // Same cast rule as CanExecute.
            _execute((TParameter)parameter);
        }

        #endregion // ICommand Members
    }

    /// <summary>
    /// A command whose sole purpose is to relay its functionality to other objects by invoking delegates. 
    ///</summary>
    public class RelayCommand : ICommand
    {
        private readonly Action _execute;
        private readonly Func<bool> _canExecute;

        /// <summary>
        /// Creates a new command that can always execute. 
        ///</summary>
        ///<param name="execute">The execution logic.</param>

        public RelayCommand(Action execute) : this(execute, null) { }

        /// <summary> 
        /// Creates a new command. 
        ///</summary>
        ///<param name="execute">The execution logic.</param>
        ///<param name="canExecute">The execution status logic.</param>
        public RelayCommand(Action execute, Func<bool> canExecute)
        {
            if (execute == null)
                throw new ArgumentNullException("execute");

            _execute = execute;
            _canExecute = canExecute;
        }
        ///<summary>
        ///Defines the method that determines whether the command can execute in its current state.
        ///</summary>
        ///<param name="parameter">Data used by the command. If the command does not require data to be passed, this object can be set to null.</param>
        ///<returns>true if this command can be executed; otherwise, false.</returns>
        [DebuggerStepThrough]
        public bool CanExecute(object parameter)
        {
           return _canExecute == null || _canExecute();
        }

        ///<summary>
        ///Occurs when changes occur that affect whether or not the command should execute.
        ///</summary>
        public event EventHandler CanExecuteChanged
        {
            add
            {
                // Requery is only needed when availability can change.
                // CommandManager.RequerySuggested holds handlers weakly, so subscribers must keep
                // their delegate alive.
                if (_canExecute != null) CommandManager.RequerySuggested += value;
            }
            remove
            {
                if (_canExecute != null) CommandManager.RequerySuggested -= value;
            }
        }

        ///<summary> 
        ///Defines the method to be called when the command is invoked. 
        ///</summary> 
        ///<param name="parameter">Data used by the command. If the command does not require data to be passed, this object can be set to null.</param>
        public void Execute(object parameter)
            {
            // The parameter is ignored.
            _execute();
            }
    }
}

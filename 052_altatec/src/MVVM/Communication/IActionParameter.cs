/*
 * Internal contract for an action that runs with one untyped object parameter.
 */
namespace altatec.MVVM.Communication
{
    interface IActionParameter
    {
        void ExecuteWithParameter(object parameter);
    }
}

/*
 * Enum of login outcomes, named loginResult, from success and demo to denied and error.
 */
namespace altatec.Entities.Lizenzverwaltung
{
    public enum loginResult
    {
        login_success,
        login_demo,
        login_denied,
        login_error
    }
}

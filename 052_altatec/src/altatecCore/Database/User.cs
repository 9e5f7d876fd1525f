/*
 * Declares an empty User type with only a parameterless constructor.
 */
using altatec.GUI;

namespace altatecCore.Database
{
    public class User
    {
        public User() { }
    }
}

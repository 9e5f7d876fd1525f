/*
 * Empty class with only a parameterless constructor and no state.
 */
namespace altatec.Database.Entity
{
	public class Loader
	{
		public Loader ()
		{
		}
	}
}

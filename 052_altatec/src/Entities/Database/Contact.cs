/*
 * Declares Contact as a Person with no members of its own.
 */
namespace altatec.Entities.Database {
	public class Contact : Person	{
	}
}

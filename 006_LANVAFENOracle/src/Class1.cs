/*
 * Declares an empty public class whose only member is a default constructor.
 */
namespace LANVAFENOracle
{
	public class Class1
	{
		public Class1()
		{
		}
	}
}

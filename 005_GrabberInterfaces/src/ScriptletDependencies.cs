namespace GrabberInterfaces
{
	/// <summary>
	/// Dependencies a scriptlet can declare
	/// </summary>
	public enum ScriptletDependencies
	{
		/// <summary>
		/// The only dependency a scriptlet can declare here.
		/// </summary>
		MODI
	}

	/// <summary>
	/// implements this interface to declare scriptlet dependencies
	/// </summary>
	public interface iHasDependencies
	{
		ScriptletDependencies[] Dependencies{get;}
	}
}

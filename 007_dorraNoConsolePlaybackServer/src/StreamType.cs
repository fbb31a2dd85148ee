/*
 * Defines an enum with two stream kinds and no other logic.
 */
namespace dorraNo.Console.Playback.Server
{
	/// <summary>
	/// With no explicit values, iPeg is 0 and Jpeg is 1.
	/// </summary>
	public enum StreamType {iPeg,Jpeg};
}

using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Represents a collection of I/O controllers.
	/// </summary>
	[ComVisible( true )]
	public interface IControllers : IEnumerable<IController>
	{
		/// <summary>
		/// Gets the number of I/O controllers in this instance.
		/// </summary>
		int Count { get; }
		/// <summary>
		/// Gets an I/O controller in this instance by its unique identifier.
		/// </summary>
		IController this[string id] { get; }

		/// <summary>
		/// Gets an <see cref="IEnumerator"/> that can be used to iterate through the I/O controllers in this instance.
		/// </summary>
		[DispId( -4 )]
		new IEnumerator GetEnumerator();
	}
}

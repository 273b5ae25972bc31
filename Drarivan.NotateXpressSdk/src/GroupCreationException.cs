using System;

namespace Drarivan.NotateXpressSdk 
{
	/// <summary>
	/// Exception class representing GroupCreation(2401) error occurring
	/// in NotateXpress DLL.
	/// </summary>
	[Serializable]
	public sealed class GroupCreationException : NotateXpressException
	{
		/// <summary>
		/// The constructor for this object which does not initialize
		/// any members. 
		/// </summary>
		public GroupCreationException()
		{
		}
		
		/// <summary>
		/// Constructor for this exception object which initializes
		/// its base class with the given error number.
		/// </summary>
		/// <param name="errorNumber">Error Number of the exception</param>
		public GroupCreationException(int errorNumber)
			: base(errorNumber)
		{
		}
		
		/// <summary>
		/// Constructor for this exception object which initializes
		/// its base class with the given error message.
		/// </summary>
		/// <param name="message">Error message of the exception</param>
		public GroupCreationException(string message)
			: base(message)
		{
		}
		
		/// <summary>
		/// Constructor for this exception object which initializes
		/// its base class with the given error number and message.
		/// </summary>
		/// <param name="errorNumber">Error Number of the exception</param>
		/// <param name="message">Error message of the exception</param>
		public GroupCreationException(int errorNumber, string message)
			: base(errorNumber,message)
		{
		}
		
		/// <summary>
		/// Constructor for this exception object which initializes
		/// its base class with the given error message and 
		/// inner exception object.
		/// </summary>
		/// <param name="message">Error message of the exception</param>
		/// <param name="innerException">Inner exception object</param>
		public GroupCreationException(string message, Exception innerException)
			: base(message,innerException)
		{
		}

		/// <summary>
		/// Constructor which initializes an instance of this class with 
		/// values from the specified serialization object and context
		/// </summary>
		/// <param name="info">
		/// A <see cref="System.Runtime.Serialization.SerializationInfo"/> that contains the
		/// property information to be added to the exception object being initialized.
		/// </param>
		/// <param name="context">
		/// A <see cref="System.Runtime.Serialization.StreamingContext"/> that specifies the 
		/// serialization context to be associated with the exception being initialized.
		/// </param>
		private GroupCreationException(
			System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context) : 
		base(info,context)
		{
		}
	}
}

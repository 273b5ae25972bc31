using System;

namespace Drarivan.NotateXpressSdk
{
	/// <summary>
	/// Provides users control over how TIFF annotations are loaded.
	/// </summary>
	public class LoadOptions
	{
		private AnnotationType lclAnnotationType;
		private bool lclPreserveWangLayers;
		private bool lclAllLayers = true;
		private bool lclUnicodeMode = true;
		private Mapping lclMapping;
		private bool lclLoadUserData = true;

		/// <summary>
		/// Constructor which simply initializes its members to appropriate values.
		/// </summary>
		public LoadOptions()
		{
		}


		/// <summary>
		/// Default value corresponds to WTIFFANN_DEFAULT value in WTIFFANN.INC.
		/// It means load annotations from TIFF file based on the format that the
		/// annotations are saved as.
		/// </summary>
		public AnnotationType AnnType 
		{
			get {return lclAnnotationType;} 
			set {lclAnnotationType = value;}
		}

		/// <summary>
		/// Determines whether Wang layers are preserved/not. Default value is
		/// same as that of Tiff.LoadWithCurrentView method.
		/// </summary>
		public bool PreserveWangLayers
		{
			get {return lclPreserveWangLayers;} 
			set {lclPreserveWangLayers = value;}
		}
		
		/// <summary>
		/// Determines which layers/all layers are to be loaded. Default value is 
		/// same as that of Tiff.LoadWithCurrentView method.
		/// </summary>
		public bool AllLayers 
		{
			get {return lclAllLayers;} 
			set {lclAllLayers = value;}
		}
		
		/// <summary>
		/// Determines whether UnicodeText is to be used while loading text 
		/// annotations.
		/// </summary>
		public bool UnicodeMode 
		{
			get {return lclUnicodeMode;} 
			set {lclUnicodeMode = value;}
		}

		/// <summary>
		/// Determines what coordinate mapping the NotateXpress DLL uses.
		/// </summary>
		public Mapping Mapping 
		{
			get {return lclMapping;} 
			set {lclMapping = value;}
		}

		/// <summary>
		/// Determines whether or not annotation specific user data is to be loaded
		/// from the database file. Regardless of whether or not such data is loaded,
		/// storage which is required for loading and maintaining annotations in
		/// proper manner is created. Property is ignored for Windows annotations. Default
		/// value is true which means user data gets loaded from the database file
		/// whenever annotations are being loaded regardless of the annotation type being
		/// loaded.
		/// </summary>
		public bool LoadUserData 
		{
			get {return lclLoadUserData;} 
			set {lclLoadUserData = value;}
		}
	}

	/// <summary>
	/// This is the base class from which all NotateXpress exception classes
	/// derive. It contains all
	/// operations and properties common to all NotateXpress exception classes.
	/// </summary>
	[Serializable]
	public class NotateXpressException : ApplicationException
	{
		private int lclerrorNumber;

		/// <summary>
		/// Constructor which initializes the base class.
		/// </summary>
		public NotateXpressException()
		{
		}

		/// <summary>
		/// Constructor which assigns its parameter value to the errorNumber
		/// member of this object.
		/// </summary>
		/// <param name="errorNumber">Error number to be assigned</param>
		public NotateXpressException (int errorNumber)
		{
			lclerrorNumber = errorNumber;
		}

		/// <summary>
		/// Constructor which assigns its parameter value to the message
		/// portion of the this object.
		/// </summary>
		/// <param name="message">Error message to be assigned</param>
		public NotateXpressException (string message) : base( message )
		{
		}

		/// <summary>
		/// Constructor which assigns its parameter values to the errorNumber and
		/// message members of this object.
		/// </summary>
		/// <param name="errorNumber">Error number to be assigned</param>
		/// <param name="message">Error message to be assigned</param>
		public NotateXpressException( int errorNumber, string message ) : base( message )
		{
			lclerrorNumber = errorNumber;
		}

		/// <summary>
		/// Constructor which assigns its parameter values to the message and 
		/// innerException members of this object.
		/// </summary>
		/// <param name="message">Error message to be assigned</param>
		/// <param name="innerException">Inner exception to be assigned</param>
		public NotateXpressException( string message, Exception innerException ) : base( message, innerException )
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
		protected NotateXpressException( System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			lclerrorNumber = info.GetInt32("Number");
		}

		/// <summary>
		/// Adds the error number to the serialized data of the exception.
		/// </summary>
		/// <param name="info">The serialized data of the exception.</param>
		/// <param name="context">The serialization context.</param>
		public override void GetObjectData( System.Runtime.Serialization.SerializationInfo info,
			System.Runtime.Serialization.StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("Number", lclerrorNumber);
		}

		/// <summary>
		/// Error Number associated with this instance of the exception
		/// </summary>
		public int Number
		{
			get
			{
				return lclerrorNumber;
			}
		}
	}
}

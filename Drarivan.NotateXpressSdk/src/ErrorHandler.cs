namespace Drarivan.NotateXpressSdk 
{
	using System;
	using System.IO;
	using System.Runtime.InteropServices;
	using System.Runtime.Serialization;
	using System.Security.Permissions;
	using System.Security.Cryptography;

	#region Exception classes

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong coordinates.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadCoordinateException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadCoordinateException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadCoordinateException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadCoordinateException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadCoordinateException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadCoordinateException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadCoordinateException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadCoordinateException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadCoordinateException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadCoordinateException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadCoordinateException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadCoordinateException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong record.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadRecordException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadRecordException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadRecordException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRecordException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadRecordException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRecordException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadRecordException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRecordException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadRecordException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRecordException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadRecordException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadRecordException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong direction.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadDirectionException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadDirectionException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadDirectionException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadDirectionException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadDirectionException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadDirectionException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadDirectionException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadDirectionException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadDirectionException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadDirectionException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadDirectionException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadDirectionException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a bad arrows.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadArrowsException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadArrowsException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadArrowsException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadArrowsException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadArrowsException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadArrowsException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadArrowsException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadArrowsException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadArrowsException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadArrowsException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadArrowsException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadArrowsException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong alignment.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadAlignmentException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadAlignmentException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadAlignmentException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadAlignmentException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadAlignmentException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadAlignmentException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadAlignmentException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadAlignmentException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadAlignmentException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadAlignmentException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadAlignmentException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadAlignmentException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong redaction flag.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadRedactionFlagException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadRedactionFlagException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadRedactionFlagException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRedactionFlagException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadRedactionFlagException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRedactionFlagException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadRedactionFlagException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRedactionFlagException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadRedactionFlagException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadRedactionFlagException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadRedactionFlagException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadRedactionFlagException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong colormap flag.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadColorMapFlagException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadColorMapFlagException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadColorMapFlagException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadColorMapFlagException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadColorMapFlagException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadColorMapFlagException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadColorMapFlagException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadColorMapFlagException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadColorMapFlagException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadColorMapFlagException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadColorMapFlagException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadColorMapFlagException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong transparent flag.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadTransparentFlagException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadTransparentFlagException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadTransparentFlagException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadTransparentFlagException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadTransparentFlagException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadTransparentFlagException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadTransparentFlagException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadTransparentFlagException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadTransparentFlagException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadTransparentFlagException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadTransparentFlagException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadTransparentFlagException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong activate code.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadActivateCodeException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadActivateCodeException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadActivateCodeException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadActivateCodeException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadActivateCodeException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadActivateCodeException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadActivateCodeException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadActivateCodeException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadActivateCodeException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadActivateCodeException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadActivateCodeException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadActivateCodeException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong border style.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadBorderStyleException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadBorderStyleException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadBorderStyleException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadBorderStyleException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadBorderStyleException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadBorderStyleException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadBorderStyleException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadBorderStyleException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadBorderStyleException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadBorderStyleException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadBorderStyleException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadBorderStyleException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with a wrong header.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadHeaderException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadHeaderException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadHeaderException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadHeaderException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadHeaderException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadHeaderException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadHeaderException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadHeaderException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadHeaderException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadHeaderException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadHeaderException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadHeaderException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with wrong version.
	/// </summary>
	[Serializable]
	public sealed class TmsAnnotationBadVersionException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new TmsAnnotationBadVersionException instance with the default parameters.
		/// </summary>
		public TmsAnnotationBadVersionException()
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadVersionException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public TmsAnnotationBadVersionException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadVersionException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadVersionException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadVersionException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public TmsAnnotationBadVersionException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new TmsAnnotationBadVersionException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public TmsAnnotationBadVersionException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private TmsAnnotationBadVersionException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with an wrong Xml file header.
	/// </summary>
	[Serializable]
	public sealed class XmlInvalidHeaderException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new XmlInvalidHeaderException instance with the default parameters.
		/// </summary>
		public XmlInvalidHeaderException()
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidHeaderException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public XmlInvalidHeaderException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidHeaderException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public XmlInvalidHeaderException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidHeaderException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public XmlInvalidHeaderException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidHeaderException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public XmlInvalidHeaderException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private XmlInvalidHeaderException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component working in Xml format.
	/// </summary>
	[Serializable]
	public sealed class XmlGeneralException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new XmlGeneralException instance with the default parameters.
		/// </summary>
		public XmlGeneralException()
		{
		}
		/// <summary>
		/// Constructs a new XmlGeneralException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public XmlGeneralException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new XmlGeneralException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public XmlGeneralException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new XmlGeneralException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public XmlGeneralException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new XmlGeneralException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public XmlGeneralException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private XmlGeneralException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when a fatal error occurred in the RasterTmsAnnotation component working in Xml format.
	/// </summary>
	[Serializable]
	public sealed class XmlFatalException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new XmlFatalException instance with the default parameters.
		/// </summary>
		public XmlFatalException()
		{
		}
		/// <summary>
		/// Constructs a new XmlFatalException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public XmlFatalException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new XmlFatalException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public XmlFatalException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new XmlFatalException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public XmlFatalException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new XmlFatalException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public XmlFatalException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private XmlFatalException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the RasterTmsAnnotation component works with an wrong Xml file page data.
	/// </summary>
	[Serializable]
	public sealed class XmlInvalidPageDataException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new XmlInvalidPageDataException instance with the default parameters.
		/// </summary>
		public XmlInvalidPageDataException()
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidPageDataException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public XmlInvalidPageDataException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidPageDataException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public XmlInvalidPageDataException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidPageDataException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public XmlInvalidPageDataException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new XmlInvalidPageDataException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public XmlInvalidPageDataException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private XmlInvalidPageDataException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the annotation for the page not found. 
	/// </summary>
	[Serializable]
	public sealed class PageNotFoundException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new PageNotFoundException instance with the default parameters.
		/// </summary>
		public PageNotFoundException()
		{
		}
		/// <summary>
		/// Constructs a new PageNotFoundException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public PageNotFoundException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new PageNotFoundException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public PageNotFoundException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new PageNotFoundException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public PageNotFoundException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new PageNotFoundException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public PageNotFoundException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private PageNotFoundException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	/// <summary>
	/// Represents the exception that is thrown when the file extension and/or the path attached to it is deemed insecure.
	/// </summary>
	[Serializable]
	public sealed class FileSecurityException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new FileSecurityException instance with the specified parameters.
		/// </summary>
		public FileSecurityException()
		{
		}
		/// <summary>
		/// Constructs a new FileSecurityException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public FileSecurityException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new FileSecurityException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public FileSecurityException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new FileSecurityException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public FileSecurityException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new FileSecurityException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public FileSecurityException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private FileSecurityException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}


	/// <summary>
	/// Represents the exception that is thrown when the Annotation object is not connected to a proper control.
	/// </summary>
	[Serializable]
	sealed public class ObjectNotConnectedException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new ObjectNotConnectedException instance with the specified parameters.
		/// </summary>
		public ObjectNotConnectedException()
		{
		}
		/// <summary>
		/// Constructs a new ObjectNotConnectedException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public ObjectNotConnectedException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new ObjectNotConnectedException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public ObjectNotConnectedException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new ObjectNotConnectedException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public ObjectNotConnectedException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new ObjectNotConnectedException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public ObjectNotConnectedException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private ObjectNotConnectedException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}


	/// <summary>
	/// Represents the exception that is thrown when the only one layer available for save file.
	/// </summary>
	[Serializable]
	sealed public class SaveFileOneLayerException : NotateXpressException
	{
		/// <summary>
		/// Constructs a new SaveFileOneLayerException instance with the specified parameters.
		/// </summary>
		public SaveFileOneLayerException()
		{
		}
		/// <summary>
		/// Constructs a new SaveFileOneLayerException instance with the specified error number.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		public SaveFileOneLayerException( int errorNumber ) : base( errorNumber )
		{
		}
		/// <summary>
		/// Constructs a new SaveFileOneLayerException instance with the specified message.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		public SaveFileOneLayerException( string message ) : base ( message )
		{
		}
		/// <summary>
		/// Constructs a new SaveFileOneLayerException instance with the specified error number and the message.
		/// </summary>
		/// <param name="errorNumber">Error number.</param>
		/// <param name="message">Custom information about an exception.</param>
		public SaveFileOneLayerException( int errorNumber, string message ) : base( errorNumber, message )
		{
		}
		/// <summary>
		/// Constructs a new SaveFileOneLayerException instance with the specified message and inner exception information.
		/// </summary>
		/// <param name="message">Custom information about an exception.</param>
		/// <param name="innerException">The exception that is the cause of the current exception. If the innerException parameter is not a null reference, the current exception is raised in a catch block that handles the inner exception.</param>
		public SaveFileOneLayerException(string message, Exception innerException) : base(message, innerException)
		{
		}
		private SaveFileOneLayerException( SerializationInfo info, StreamingContext context ) : base( info, context)
		{
		}
	}

	#endregion

	#region Internal Classes

	internal class ErrorHandler
	{
		private ErrorHandler()
		{
		}

		public static void HandleNotateError( int errorNumber )
		{
			HandleNotateError( (NotateXpressResult)errorNumber );
		}

		public static void HandleNotateError( NotateXpressResult Result )
		{
			switch( Result )
			{
				case NotateXpressResult.Error_UnableLoadAnnotationDll:
						throw new UnableLoadAnnotationDllException( (int)Result, "Unable to load a required DLL" );
				case NotateXpressResult.Error_InvalidHwnd:
						throw new InvalidWindowHandleException( (int)Result, "Invalid client window handle" );
				case NotateXpressResult.Error_NoCurrentLayer:
						throw new NoCurrentLayerException( (int)Result, "No Current Layer" );
				case NotateXpressResult.Error_InvalidToolException:
						throw new InvalidToolException( (int)Result, "Invalid tool" );
				case NotateXpressResult.Error_InvalidAnnotation:
						throw new InvalidAnnotationFileException( (int)Result, "Invalid annotation file" );
				case NotateXpressResult.Error_FileWrite:
						throw new FileWriteException( (int)Result, "Error writing file" );
				case NotateXpressResult.Error_FileOpen:
						throw new FileOpenException( (int)Result, "Error opening file" );
				case NotateXpressResult.Error_UnableToCreateStorage:
						throw new UnableToCreateStorageException( (int)Result, "Unable to create storage" );
				case NotateXpressResult.Error_StorageStream:
						throw new StorageStreamException( (int)Result, "Storage stream error"  );
				case NotateXpressResult.Error_InvalidColorType:
						throw new InvalidColorTypeException( (int)Result, "Invalid color type" );
				case NotateXpressResult.Error_InvalidLayer:
						throw new InvalidLayerException( (int)Result, "Invalid layer" );
				case NotateXpressResult.Error_InvalidFont:
						throw new InvalidFontException( (int)Result, "Invalid font" );
				case NotateXpressResult.Error_InvalidAttribute:
						throw new InvalidAttributeException( (int)Result, "Invalid attribute" );
				case NotateXpressResult.Error_NoSelection:
						throw new NoSelectionException( (int)Result, "No selection" );
				case NotateXpressResult.Error_NotSupported:						
						throw new NotSupportedException( (int)Result, "Unsupported method" );
				case NotateXpressResult.Error_Branding:
						throw new BrandingException( (int)Result, "Error during Brand" );
				case NotateXpressResult.Error_InvalidVariant:
						throw new InvalidVariantException( (int)Result, "Invalid variant" );
				case NotateXpressResult.Error_InvalidPassword:
						throw new InvalidPasswordException( (int)Result, "Invalid password" );
				case NotateXpressResult.Error_InvalidPoint:
						throw new InvalidPointException( (int)Result, "Invalid point" );
				case NotateXpressResult.Error_ItemNotFound:
						throw new ItemNotFoundException( (int)Result, "Item not found" );
				case NotateXpressResult.Error_OutOfMemory:
						throw new OutOfMemoryException( (int)Result, "Out of memory" );
				case NotateXpressResult.Error_InvalidContext:
						throw new InvalidContextException( (int)Result, "Invalid context" );
				case NotateXpressResult.Error_InvalidMode:
						throw new InvalidModeException( (int)Result, "Invalid mode" );
				case NotateXpressResult.Error_Clipboard:
						throw new ClipboardException( (int)Result, "Clipboard error" );
				case NotateXpressResult.Error_InvalidContextId:
						throw new InvalidContextIdException( (int)Result, "Invalid context ID" );
				case NotateXpressResult.Error_InvalidWangType:
						throw new InvalidWangTypeException( (int)Result, "Invalid wang type" );
				case NotateXpressResult.Error_DuplicateMenuId:
						throw new DuplicateMenuIdException( (int)Result, "Duplicate menu ID" );
				case NotateXpressResult.Error_InvalidCursorType:
						throw new InvalidCursorTypeException( (int)Result, "Invalid cursor type" );
				case NotateXpressResult.Error_InvalidTiffAnnType:
						throw new InvalidTiffAnnTypeException( (int)Result, "Invalid TIFF annotation type" );
				case NotateXpressResult.Error_BrandingSourceDib:
						throw new BrandingSourceDibException( (int)Result, "Invalid Source DIB" );
				case NotateXpressResult.Error_InvalidHatchStyle:
						throw new InvalidHatchStyleException( (int)Result, "Invalid hatch style" );
				case NotateXpressResult.Error_GroupCreation:
						throw new GroupCreationException( (int)Result, "Error creating group" );
				case NotateXpressResult.Error_InvalidGroup:
						throw new InvalidGroupException( (int)Result, "Invalid group" );
				case NotateXpressResult.Error_DuplicateItem:
						throw new DuplicateItemException( (int)Result, "Duplicate item" );
				case NotateXpressResult.Error_InvalidItem:
						throw new InvalidItemException( (int)Result, "Invalid item" );
				case NotateXpressResult.Error_InvalidErrorLevel:
						throw new InvalidErrorLevelException( (int)Result, "Invalid error level" ); 
				case NotateXpressResult.Error_InvalidParameter:
						throw new InvalidParameterException( (int)Result, "Invalid parameter" );
				case NotateXpressResult.Error_TmsAnnotationBadCoordinate:
						throw new TmsAnnotationBadCoordinateException( (int)Result, "Invalid TMS annotation coordinates" ); 
				case NotateXpressResult.Error_TmsAnnotationBadRecord:
						throw new TmsAnnotationBadRecordException( (int)Result, "Invalid TMS annotation record" ); 
				case NotateXpressResult.Error_TmsAnnotationBadDirection:
						throw new TmsAnnotationBadDirectionException( (int)Result, "Invalid TMS annotation direction" ); 
				case NotateXpressResult.Error_TmsAnnotationBadArrows:
						throw new TmsAnnotationBadArrowsException( (int)Result, "Invalid TMS annotation arrows" ); 
				case NotateXpressResult.Error_TmsAnnotationBadAlignment:
						throw new TmsAnnotationBadAlignmentException( (int)Result, "Invalid TMS annotation alignment" ); 
				case NotateXpressResult.Error_TmsAnnotationBadRedactionFlag:
						throw new TmsAnnotationBadRedactionFlagException( (int)Result, "Invalid TMS annotation redaction flag" ); 
				case NotateXpressResult.Error_TmsAnnotationBadColorMapFlag:
						throw new TmsAnnotationBadColorMapFlagException( (int)Result, "Invalid TMS annotation color map" ); 
				case NotateXpressResult.Error_TmsAnnotationBadTransparentFlag:
						throw new TmsAnnotationBadTransparentFlagException( (int)Result, "Invalid TMS annotation transparent flag" ); 
				case NotateXpressResult.Error_TmsAnnotationBadActivateCode:
						throw new TmsAnnotationBadActivateCodeException( (int)Result, "Invalid TMS annotation activate code" ); 
				case NotateXpressResult.Error_TmsAnnotationBadBorderStyle:	
						throw new TmsAnnotationBadBorderStyleException( (int)Result, "Invalid TMS annotation border style" ); 
				case NotateXpressResult.Error_TmsAnnotationBadHeader:
						throw new TmsAnnotationBadHeaderException( (int)Result, "Invalid TMS annotation file header" ); 
				case NotateXpressResult.Error_TmsAnnotationBadVersion:
						throw new TmsAnnotationBadVersionException( (int)Result, "Unsupported TMS annotation file version" ); 
				case NotateXpressResult.Error_XmlInvalidHeader:
						throw new XmlInvalidHeaderException( (int)Result, "Invalid XML file header" ); 
				case NotateXpressResult.Error_XmlGeneral:
						throw new XmlGeneralException( (int)Result, "XML general error" ); 
				case NotateXpressResult.Error_XmlFatal:
						throw new XmlFatalException( (int)Result, "XML fatal error" ); 
				case NotateXpressResult.Error_XmlInvalidPageData:
						throw new XmlInvalidPageDataException( (int)Result, "Invalid page data" ); 
				case NotateXpressResult.Error_PageNotFound:
						throw new PageNotFoundException( (int)Result, "Page not found" ); 
				case NotateXpressResult.Error_FileSecurity:
						throw new FileSecurityException( (int)Result, "Unsecure Filename Path or Extension" );
				case NotateXpressResult.Error_ObjectNotConnected:
						throw new ObjectNotConnectedException( (int)Result, "Object not connected" ); 
				case NotateXpressResult.Error_FileOneLayer:
						throw new SaveFileOneLayerException( (int)Result, "Attempt to read/write a single layer in a file" ); 
				default:
					string errorString = Result.ToString();
					throw new NotateXpressException( (int)Result,  "General NotateXpress error  --> " + errorString );
			}
		}
	}
	#endregion
}

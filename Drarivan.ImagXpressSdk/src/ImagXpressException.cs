/*
 * Defines a family of exceptions that carry a kernel Result code alongside the usual message and
 * inner exception. The base class stores the code in one private field and exposes it two ways: as
 * the Result enum and as its int value through Number. Serialization writes the code as an int
 * under the key "Result", and the protected serialization constructor reads it back. The sealed
 * subclasses add no state of their own. They only forward each constructor to the matching base
 * constructor, so a handler that catches ImagXpressException also catches every one of them.
 */
using System;
using System.Runtime.Serialization;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// Base Exception from which all ImagXpress Exception types are derived.
    /// </summary>
    public class ImagXpressException : Exception
    {
        /// <summary>
        /// The constructors that take no Result leave this field at the enum's zero value, so for
        /// those exceptions Result and Number report 0.
        /// </summary>
        private Result _result;

        public ImagXpressException()
        {
        }

        /// <summary>
        /// The message is left to the Exception default, so only the code tells callers what
        /// failed.
        /// </summary>
        public ImagXpressException(Result result)
        {
            _result = result;
        }

        public ImagXpressException(string message)
            : base(message)
        {
        }

        public ImagXpressException(Result result, string message)
            : base(message)
        {
            _result = result;
        }

        public ImagXpressException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public ImagXpressException(Result result, string message, Exception innerException)
            : base(message, innerException)
        {
            _result = result;
        }

        /// <summary>
        /// Reads back the int that GetObjectData stored under "Result" and casts it to Result; the
        /// key string must match in both places, or GetInt32 throws a SerializationException.
        /// </summary>
        protected ImagXpressException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            _result = (Result)info.GetInt32("Result");
        }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The base call comes first so the message, inner exception and stack trace are
            // written along with the code.
            base.GetObjectData(info, context);
            // The code is stored as an int rather than as the enum, and the deserialization
            // constructor expects it in that form.
            info.AddValue("Result", (int)_result);
        }

        // Properties
        /// <summary>
        /// Gets the Result code from the ImagXpress kernel.
        /// </summary>
        public Result Result
        {
            get
            {
                return _result;
            }
        }

        /// <summary>
        /// Gets the Numeric ID of the error.
        /// </summary>
        public int Number
        {
            get
            {
                // This is the same code as Result, cast to its integer value; a Result whose
                // underlying value is 5 gives Number 5.
                return (int)_result;
            }
        }
    }

    /// <summary>
    /// Represents an error that has occurrred in the ImageX Object.
    /// </summary>
    [Serializable()]
    public sealed class ImageXException : ImagXpressException
    {
        public ImageXException()
        {
        }

        public ImageXException(Result result)
            : base(result)
        {
        }

        public ImageXException(string message)
            : base(message)
        {
        }

        public ImageXException(Result result, string message)
            : base(result, message)
        {
        }

        public ImageXException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public ImageXException(Result result, string message, Exception innerException)
            : base(result, message, innerException)
        {
        }

        /// <summary>
        /// This is private because the class is sealed; deserialization still finds it, and the
        /// base constructor restores the Result code.
        /// </summary>
        private ImageXException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Represents an error that has occurred in the ImageXView Object.
    /// </summary>
    [Serializable()]
    public sealed class ImageXViewException : ImagXpressException
    {
        public ImageXViewException()
        {
        }

        public ImageXViewException(Result result)
            : base(result)
        {
        }

        public ImageXViewException(string message)
            : base(message)
        {
        }

        public ImageXViewException(Result result, string message)
            : base(result, message)
        {
        }

        public ImageXViewException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public ImageXViewException(Result result, string message, Exception innerException)
            : base(result, message, innerException)
        {
        }

        private ImageXViewException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Represents an error that has occurred in the Processor Object.
    /// </summary>
    [Serializable()]
    public sealed class ProcessorException : ImagXpressException
    {
        public ProcessorException()
        {
        }

        public ProcessorException(Result result)
            : base(result)
        {
        }

        public ProcessorException(string message)
            : base(message)
        {
        }

        public ProcessorException(Result result, string message)
            : base(result, message)
        {
        }

        public ProcessorException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public ProcessorException(Result result, string message, Exception innerException)
            : base(result, message, innerException)
        {
        }

        private ProcessorException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }


    /// <summary>
    /// Represents a color management error that has occurred
    /// </summary>
    [Serializable()]
    public sealed class IcmException : ImagXpressException
    {
        public IcmException()
        {
        }

        public IcmException(Result result)
            : base(result)
        {
        }

        public IcmException(string message)
            : base(message)
        {
        }

        public IcmException(Result result, string message)
            : base(result, message)
        {
        }

        public IcmException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public IcmException(Result result, string message, Exception innerException)
            : base(result, message, innerException)
        {
        }

        private IcmException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }

    /// <summary>
    /// Like the other sealed types, it adds nothing beyond forwarding constructors, so its Result
    /// and Number come entirely from the base class.
    /// </summary>
    [Serializable()]
    public sealed class InternetException : ImagXpressException
    {
        public InternetException()
        {
        }

        public InternetException(Result result)
            : base(result)
        {
        }

        public InternetException(string message)
            : base(message)
        {
        }

        public InternetException(Result result, string message)
            : base(result, message)
        {
        }

        public InternetException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public InternetException(Result result, string message, Exception innerException)
            : base(result, message, innerException)
        {
        }

        private InternetException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

    }
}

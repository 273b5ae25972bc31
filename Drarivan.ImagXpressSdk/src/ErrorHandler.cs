/*
 * Turns a nonzero native return code into a thrown exception whose class depends on the SDK type
 * that reported it. The public HandleError overloads only fill in defaults and pass control on to
 * the five-argument Type overload. The defaults are ImagXpress as the type, an empty extra
 * message, no inner exception and append switched on. That overload makes negative codes positive,
 * picks a built-in message for the code and, for some codes, a standard .NET inner exception. It
 * then appends the caller's text, gets the outer exception from CreateATypedException and throws
 * it. A code of zero is the only input that returns without throwing.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Globalization;

namespace Drarivan.ImagXpressSdk
{
    /// <summary>
    /// Summary description for ErrorHandler.
    /// </summary>
    internal class ErrorHandler
    {
        /// <summary>
        /// Private so no instance can be created; every member is static and is called as
        /// ErrorHandler.HandleError.
        /// </summary>
        private ErrorHandler()
        {
        }

        /// <summary>
        /// Default call for errors
        /// </summary>
        /// <param name="result">The return code out of the DLL</param>
        public static void HandleError(Result result)
        {

            // With no object or type supplied, the error is attributed to ImagXpress, so any
            // nonzero code ends in an ImagXpressException.
            Type type = typeof(ImagXpress);
            HandleError(type, result, string.Empty);

        }


        /// <summary>
        /// Call when the object generating the error is known.
        /// </summary>
        /// <param name="obj">object that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        public static void HandleError(object obj, Result result)
        {

            // Passes an empty extra message on; the object's runtime type is worked out later, in
            // the five-argument object overload.
            HandleError(obj, result, string.Empty);

        }

        /// <summary>
        /// Call when the type generating the error is known.
        /// </summary>
        /// <param name="type">type that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        public static void HandleError(Type type, Result result)
        {

            // Same defaults as the object form, but the type is used exactly as given rather than
            // taken from an instance.
            HandleError(type, result, string.Empty);

        }

        /// <summary>
        /// Call when the object generating the error is known and message text is supplied.
        /// </summary>
        /// <param name="obj">object that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        public static void HandleError(object obj, Result result, string message)
        {

            // A null inner exception lets the main overload put in a standard .NET exception for
            // codes that have one; append is true, so the built-in text comes before the caller's
            // message.
            HandleError(obj, result, message, null, true);

        }

        /// <summary>
        /// Call when the type generating the error is known and message text is supplied.
        /// </summary>
        /// <param name="type">type that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        public static void HandleError(Type type, Result result, string message)
        {

            // Type counterpart of the object overload above; both end in the same five-argument
            // Type overload.
            HandleError(type, result, message, null, true);

        }

        /// <summary>
        /// Call when the object generating the error is known, message text is supplied, 
        /// and an innerException is present.
        /// </summary>
        /// <param name="obj">object that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        /// <param name="innerException">innerException of the exception</param>
        public static void HandleError(object obj, Result result, string message, Exception innerException)
        {

            // A caller-supplied inner exception is kept as it is; the switch in the main overload
            // only creates one when this argument is null.
            HandleError(obj, result, message, innerException, true);

        }

        /// <summary>
        /// Call when the type generating the error is known, message text is supplied, 
        /// and an innerException is present.
        /// </summary>
        /// <param name="type">type that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        /// <param name="innerException">innerException of the exception</param>
        public static void HandleError(Type type, Result result, string message, Exception innerException)
        {

            // Append defaults to true, so the built-in description of the code is placed before
            // message.
            HandleError(type, result, message, innerException, true);

        }
        /// <summary>
        /// Call when the object generating the error is known, message text is supplied, 
        /// an innerException is present, and use an append flag.
        /// </summary>
        /// <param name="obj">object that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        /// <param name="innerException">innerException of the exception</param>
        /// <param name="append">flag to append the message to the build-in message</param>
        public static void HandleError(object obj, Result result, string message,
            Exception innerException, bool append)
        {

            Type type = null;
            if (obj != null)
            {
                // GetType returns the runtime type, so an instance of a class derived from ImageX,
                // Processor or ImageXView does not equal those types in CreateATypedException and
                // produces an ImagXpressException.
                type = obj.GetType();
            }
            else
            {
                type = typeof(ImagXpress); // if obj was null the default is would be ImagXpress
            }
            // Sending both paths to the Type overload keeps message building and exception
            // selection in one place.
            HandleError(type, result, message, innerException, append);

        }

        /// <summary>
        /// Call when the type generating the error is known, message text is supplied, 
        /// an innerException is present, and use an append flag.
        /// </summary>
        /// <param name="type">type that generated the error.</param>
        /// <param name="result">The return code out of the DLL</param>
        /// <param name="message">Additional text for the error message.</param>
        /// <param name="innerException">innerException of the exception</param>
        /// <param name="append">flag to append the message to the build-in message</param>
        public static void HandleError(Type type, Result result,
            string message, Exception innerException, bool append)
        {
            // Stays empty when append is false, so the final message is then only the caller's
            // text, and any inner exception created below gets an empty message.
            string errorMessage = string.Empty;
            Exception exception = null;

            // Zero means success and is the only path that returns normally; every other code ends
            // in a throw.
            if (0 == result)
            {
                return;
            }
            else if (0 > result)
            {
                // Negative codes are negated so they match the positive values the cases test; for
                // example, a return of -7 becomes 7 and is handled exactly as 7 would be. The
                // outer exception also receives the positive value.
                result = (Result)(-(int)result);   // Invert the result.
            }

            // Create the message.
            switch (result)
            {
                // Each case follows one pattern: when append is set it picks a fixed text ending
                // in a newline, so the caller's message starts on its own line. Some cases also
                // create a typed .NET inner exception, but only when the caller supplied none.
                // Cases without that block leave innerException as it was passed, which may be
                // null.
                case Result.ErrorFileOpen:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Error opening the file.\n");
                    }

                    if (null == innerException)
                    {
                        // The second argument of this IOException constructor sets the exception's
                        // HResult, so the code's enum value goes with the inner exception and can
                        // be read from it later.
                        innerException = new IOException(errorMessage, (int)Result.ErrorFileOpen);
                    }
                    break;

                // Uses the same text as ErrorInvalidFormat below, so the message alone does not
                // tell the two codes apart; only the Result given to the outer exception does.
                case Result.ErrorFormatUnknown:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "File format unsupported.\n");
                    }
                    break;

                // Memory cases are checked before any file-read case, but case order does not
                // matter in a switch because each label is a distinct value.
                case Result.ErrorMemoryLock:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Failed to lock memory.\n");
                    }

                    if (null == innerException)
                    {
                        // Memory-lock and allocation failures are both wrapped as
                        // OutOfMemoryException, so a handler that inspects the inner exception's
                        // type cannot tell them apart.
                        innerException = new OutOfMemoryException(errorMessage);
                    }
                    break;

                case Result.ErrorFileRead:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Error reading the file.\n");
                    }

                    if (null == innerException)
                    {
                        // FileLoadException derives from IOException, so code that checks the
                        // inner exception for IOException still matches it, but unlike the open,
                        // create and write cases it is given no HResult code here.
                        innerException = new System.IO.FileLoadException(errorMessage);
                    }
                    break;

                // Same inner exception type as the memory-lock case above; the text is the only
                // difference within the message.
                case Result.ErrorMemoryAlloc:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Out of memory.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new OutOfMemoryException(errorMessage);
                    }
                    break;

                case Result.ErrorCreateFile:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Error creating the file.\n");
                    }

                    if (null == innerException)
                    {
                        // Same HResult scheme as the open case, using this case's own code.
                        innerException = new IOException(errorMessage, (int)Result.ErrorCreateFile);
                    }
                    break;

                case Result.ErrorFileWrite:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Error writing to file.\n");
                    }

                    if (null == innerException)
                    {
                        // Write failures follow the open and create cases: an IOException with the
                        // code as its HResult.
                        innerException = new IOException(errorMessage, (int)Result.ErrorFileWrite);
                    }
                    break;

                // No inner exception is created for this code, so the outer exception's
                // InnerException is whatever the caller passed, possibly null.
                case Result.ErrorNoImage:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No image available to perform operation on.\n");
                    }
                    break;

                case Result.ErrorInvalidFormat:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "File format unsupported.\n");
                    }
                    break;

                case Result.ErrorInvalidOption:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid option specified.\n");
                    }

                    if (null == innerException)
                    {
                        // Argument-style failures (invalid option, bad angle, bad radius, invalid
                        // crop, invalid property value) all map to ArgumentException with no
                        // parameter name set.
                        innerException = new System.ArgumentException(errorMessage);
                    }
                    break;

                // A cancelled operation is still reported by throwing, with no inner exception to
                // mark it apart from real failures other than its Result.
                case Result.ErrorCanceled:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Operation on image canceled.\n");
                    }
                    break;

                case Result.ErrorInvalidPaletteFile:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid Palette File.\n");
                    }

                    if (null == innerException)
                    {
                        // A bad palette file is treated as an I/O problem and gets an IOException
                        // whose HResult holds this case's code.
                        innerException = new IOException(errorMessage, (int)Result.ErrorInvalidPaletteFile);
                    }
                    break;

                case Result.ErrorPaletteIndexOutOfRange:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Palette Index Out of Range.\n");
                    }

                    if (null == innerException)
                    {
                        // Out-of-range palette indexes map to IndexOutOfRangeException rather than
                        // ArgumentException.
                        innerException = new IndexOutOfRangeException(errorMessage);
                    }
                    break;

                // Clipboard paste and copy failures carry text only, with no inner exception.
                case Result.ErrorClipboardPaste:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Clipboard Paste failed.\n");
                    }
                    break;

                case Result.ErrorClipboardCopy:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Clipboard Copy failed.\n");
                    }
                    break;

                case Result.ErrorInvalidPicPassword:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid PIC Password.\n");
                    }

                    if (null == innerException)
                    {
                        // A wrong password is wrapped in CryptographicException, whose message is
                        // the built-in text, or empty when append is false.
                        innerException = new System.Security.Cryptography.CryptographicException(errorMessage);
                    }
                    break;

                case Result.ErrorBadAngle:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Bad Angle Value.\n");
                    }

                    if (null == innerException)
                    {
                        // Same ArgumentException mapping as the other invalid-argument codes.
                        innerException = new System.ArgumentException(errorMessage);
                    }
                    break;

                case Result.ErrorBadRadius:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Bad Radius Value.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new System.ArgumentException(errorMessage);
                    }
                    break;

                case Result.ErrorInvalidCrop:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid Cropping Values.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new System.ArgumentException(errorMessage);
                    }
                    break;

                case Result.ErrorInvalidPropertyValue:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid Property Value.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new System.ArgumentException(errorMessage);
                    }
                    break;

                case Result.ErrorInvalidFileName:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid file name.\n");
                    }

                    if (null == innerException)
                    {
                        // Invalid file names are reported as IOException with the code as HResult,
                        // not as ArgumentException.
                        innerException = new System.IO.IOException(errorMessage, (int)Result.ErrorInvalidFileName);
                    }
                    break;

                // From here through ErrorThreadCreation the cases set text only, so the inner
                // exception stays as the caller passed it.
                case Result.ErrorCaptureFailed:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Capture failed.\n");
                    }
                    break;

                // License-related codes carry text only; callers get no inner exception to tell
                // them apart and must rely on the Result passed to the outer exception.
                case Result.ErrorInvalidLicense:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid License.\n");
                    }
                    break;

                case Result.ErrorNoLicense:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No License.\n");
                    }
                    break;

                case Result.ErrorInvalidWebIntegratorLicense:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid Web Integrator License.\n");
                    }
                    break;

                case Result.ErrorLoadWatermarkImage:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Unable to load watermark image.\n");
                    }
                    break;

                case Result.ErrorUnableToCrop:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Unable to crop.\n");
                    }
                    break;

                // The text gives no detail beyond the code; callers needing more should pass it in
                // message.
                case Result.ErrorNoWindow:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No window.\n");
                    }
                    break;

                case Result.ErrorJpegCommentNotFound:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Jpeg comment not found.\n");
                    }
                    break;

                case Result.ErrorJpegCommentAddFailure:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Jpeg comment failed to add.\n");
                    }
                    break;

                case Result.ErrorTagNotFound:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Tag not found.\n");
                    }
                    break;

                case Result.ErrorTagItemNotFound:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Tag item not found.\n");
                    }
                    break;

                // Handle and pointer codes give short fixed texts; the caller's message is the
                // only place for specific values.
                case Result.ErrorInvalidHandle:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid handle.\n");
                    }
                    break;

                case Result.ErrorInvalidPointer:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid pointer.\n");
                    }
                    break;

                case Result.ErrorInvalidAreaOrRegion:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid area or region.\n");
                    }
                    break;

                case Result.ErrorInvalidImageId:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid image Id.\n");
                    }
                    break;

                case Result.ErrorNoCurrentBuffer:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No current image.\n");
                    }
                    break;

                // ErrorImageAccessTimeout and ErrorBufferAccessTimeout produce identical text, so
                // only the Result tells them apart.
                case Result.ErrorImageAccessTimeout:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Image Access Timeout.\n");
                    }
                    break;

                // Thread resume and thread creation failures both describe a processor thread,
                // with different wording.
                case Result.ErrorResumeThreadFailure:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Processor thread failed to resume.\n");
                    }
                    break;

                case Result.ErrorShutdown:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Error shutting down.\n");
                    }
                    break;

                case Result.ErrorOperationNotApplicableForRawImages:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Operation not applicable for raw images.\n");
                    }
                    break;

                case Result.ErrorInternalFailure:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internal failure.\n");
                    }
                    break;

                case Result.ErrorBufferAccessTimeout:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Image Access Timeout.\n");
                    }
                    break;

                case Result.ErrorEventResponse:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Event response erro.\n");
                    }
                    break;

                case Result.ErrorThreadCreation:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Processor thread failed to create.\n");
                    }
                    break;

                // Text only; the code itself does not say which tasks are pending.
                case Result.ErrorImageHasTasksPending:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Image has tasks pending.\n");
                    }
                    break;

                case Result.ErrorLoadLibraryFailForWinInet:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Failed to load WinInet library.\n");
                    }

                    if (null == innerException)
                    {
                        // Network-related codes from here through InternetHTTPNoConnection build
                        // an InternetException that receives both the code and the text, so the
                        // inner exception itself identifies the exact failure.
                        innerException = new InternetException(Result.ErrorLoadLibraryFailForWinInet, errorMessage);
                    }
                    break;

                case Result.ErrorFtp:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Ftp error.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.ErrorFtp, errorMessage);
                    }
                    break;

                case Result.ErrorInternetInValidCA:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internet Invalid CA.\n");
                    }

                    if (null == innerException)
                    {
                        // Certificate and redirect codes use the same InternetException form as
                        // the FTP and library-load codes above.
                        innerException = new InternetException(Result.ErrorInternetInValidCA, errorMessage);
                    }
                    break;

                case Result.ErrorInternetPostIsNonSecure:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internet post is non-secure.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.ErrorInternetPostIsNonSecure, errorMessage);
                    }
                    break;

                case Result.ErrorInternetSecurityCertificateCNInvalid:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internet security certificate CN is invalid.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.ErrorInternetSecurityCertificateCNInvalid, errorMessage);
                    }
                    break;

                case Result.ErrorInternetSecurityCertificateDateInvalid:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internet security certificate date is invalid.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.ErrorInternetSecurityCertificateDateInvalid, errorMessage);
                    }
                    break;

                case Result.ErrorInternetHttpToHttpsOnRedirect:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Internet HTTP to HTTPS On redirect.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.ErrorInternetHttpToHttpsOnRedirect, errorMessage);
                    }
                    break;

                // Although this member has no Error prefix, it is handled the same way as the
                // other network codes.
                case Result.InternetHTTPNoConnection:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No Internet HTTP Connection.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new InternetException(Result.InternetHTTPNoConnection, errorMessage);
                    }
                    break;

                case Result.ErrorInvalidIcmProfile:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Invalid ICM Profile.\n");
                    }

                    if (null == innerException)
                    {
                        // Colour-profile codes use IcmException, which, like InternetException,
                        // takes the code as well as the text.
                        innerException = new IcmException(Result.ErrorInvalidIcmProfile, errorMessage);
                    }
                    break;

                case Result.ErrorMissingOrBadCmykProfile:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Missing or Bad CMYK Profile.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new IcmException(Result.ErrorMissingOrBadCmykProfile, errorMessage);
                    }
                    break;

                case Result.ErrorIcmNotEnabled:
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "ICM not enabled.\n");
                    }

                    if (null == innerException)
                    {
                        innerException = new IcmException(Result.ErrorIcmNotEnabled, errorMessage);
                    }
                    break;

                // The parentheses around the case label have no effect; from here to the default
                // case every case sets text only and never creates an inner exception.
                case (Result.ErrorNoResources):
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "No resources.\n");
                    }
                    break;

                case (Result.ErrorPrintNotSupported):
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Print not supported.\n");
                    }
                    break;

                case (Result.ErrorPrintOutOfRange):
                    if (append)
                    {
                        errorMessage = string.Format(CultureInfo.CurrentUICulture, "Print out of range.\n");
                    }
                    break;

                // The multi-line string.Format layout in the following cases changes only
                // formatting; the behaviour matches the single-line cases.
                case (Result.ErrorTagAdd):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Adding a tag Failed.\n"
                        );
                    }
                    break;

                case (Result.ErrorUnsupportedPdf):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "PDF Format Unsupported.\n"
                        );
                    }
                    break;

                case (Result.ErrorInvalidBitDepth):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Invalid Bit Depth.\n"
                        );
                    }
                    break;

                case (Result.ErrorUnableToGetAnnotations):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Unable to retrieve annotations.\n"
                        );
                    }
                    break;

                case (Result.ErrorOperationNotApplicableForVirtualImages):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Operation not applicable for virtual images.\n"
                        );
                    }
                    break;

                // The text tells the caller the required call order: CadFileOpen must come before
                // this operation.
                case (Result.ErrorCadFileOpenNotCalled):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Operation not valid unless CadFileOpen is first called.\n"
                        );
                    }
                    break;

                case (Result.ErrorTagModify):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Unable to modify a tag or tags.\n"
                        );
                    }
                    break;

                // One code covers both causes named in the text, so the message cannot say which
                // one applied.
                case (Result.ErrorUnableToCreateThumbnail):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Unable to create the thumbnail because either it is too large or an unsupported bit depth.\n"
                        );
                    }
                    break;

                case (Result.ErrorInvalidPage):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Invalid page number or number of pages\n"
                        );
                    }
                    break;

                // The text points the user to the LoadOptions.Raw properties as where the bad data
                // came from.
                case (Result.Error_InvalidUserSpecifiedRawData):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Invalid raw image data, please check the LoadOptions.Raw properties.\n"
                        );
                    }
                    break;

                // This text, like the invalid-page one, has no trailing period before the newline;
                // the newline still separates it from the caller's message.
                case (Result.Error_ImageCanNotBeDeskewed):
                    if (append)
                    {
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "Image cannot be deskewed\n"
                        );
                    }
                    break;

                // Handles every code without its own case, including values outside the named
                // members.
                default:
                    // Enum ToString gives the member name when one exists and the number as text
                    // otherwise; for example, an unnamed value 9999 yields "9999", so the message
                    // reads "General ImagXpress error: 9999" followed by a newline.
                    string resultString = result.ToString();
                    if (append)
                    {
                        // When append is false even this generic text is dropped, leaving only the
                        // caller's message.
                        errorMessage = string.Format(
                            CultureInfo.CurrentUICulture, "General ImagXpress error: {0}\n", resultString);
                    }
                    break;
            }

            // Thow the relevant exception
            errorMessage += message;
            // The caller's message is added after the built-in text, whose trailing newline
            // separates the two; with append off and an empty message the outer exception gets an
            // empty string. The inner exception, built earlier from the built-in text alone, never
            // includes the caller's message.
            exception = CreateATypedException(type, innerException, result, errorMessage);
            // Throwing is the last step, so HandleError never returns for a nonzero code and
            // callers can rely on control not continuing after the call.
            throw exception;
        }

        /// <summary>
        /// Picks the outer exception class from the reporting type and gives it the normalized
        /// code, the full message and the inner exception; it only builds the exception and leaves
        /// the throw to HandleError.
        /// </summary>
        private static Exception CreateATypedException(Type type, Exception innerException,
           Result result, string message)
        {
            Exception exception = null;

            // == tests for the exact type, so derived types skip these branches and reach the
            // final one.
            if (type == typeof(ImageX))
            {
                exception = new ImageXException(result, message, innerException);
            }
            else if (type == typeof(Processor))
            {
                exception = new ProcessorException(result, message, innerException);
            }
            else if (type == typeof(ImageXView))
            {
                exception = new ImageXViewException(result, message, innerException);
            }
            else  // default type is ImagXpress so an exception is created for that type.
            {
                // Also covers a null type and any type not among the three checked, such as
                // ImagXpress itself.
                exception = new ImagXpressException(result, message, innerException);
            }
            // Never null, since every branch assigns a new exception.
            return exception;
        }
    }
}

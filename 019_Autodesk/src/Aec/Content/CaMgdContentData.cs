using System;
namespace Autodesk.Aec.Content {
   /// <summary>
   /// Base for the content-data errors. Each subclass sets ErrorCode and the message in its
   /// constructor, so callers can branch on ErrorCode instead of the exception type.
   /// </summary>
   public class CaMgdException : Exception {
/**
 * Constructor of CaMgdException class.
 */
      public CaMgdException(
         ) {
      }

      /**
       * Get the error message of the exception.
       * @fntype Property
       *
       * @return The error message of the exception.
       */
      public override string Message {
         // Hides any message given to the base Exception. Until a subclass calls SetMessage, this
         // returns null.
         get {
            return m_message;
         }
      }

      /**
       * Set the error message of the exception.
       */
      protected void SetMessage(string message) {
         m_message = message;
      }

      /**
       * Get the error code of the exception.
       * @fntype Property
       *
       * @return The error code of the exception.
       */
      public CaMgdErrorStatus ErrorCode {
         get {
            return m_errorCode;
         }
         // Only subclasses may assign the code, so it cannot change after the exception is built.
         protected set {
            m_errorCode = value;
         }
      }

      /// <summary>
      /// Stays at the enum's zero value when only the base constructor runs.
      /// </summary>
      private CaMgdErrorStatus m_errorCode;
      private string m_message;
   }

    /**
     * CaMgdInvalidArgException is exception thrown when calling a function
     * with an invalid argument.
     *
     * @library CAMgdContentData.dll
     *
     */
      public class CaMgdInvalidArgException : CaMgdException {
      /**
       * Constructor of CaMgdInvalidArgException class.
       */
      public CaMgdInvalidArgException(string argName) {
         ErrorCode = CaMgdErrorStatus.ES_INVALIDARG;
         // A null argName formats as an empty string, so the message starts with " is".
         SetMessage(String.Format("{0} is an invalid argumnet in function call.",
                                 argName));
      }

      private string m_message;
   }

    /**
     * CaMgdInvalidFilePathException is exception thrown when the file handling
     * API is called with an invalid file path.
     *
     * @library CAMgdContentData.dll
     *
     */
      public class CaMgdInvalidFilePathException : CaMgdException {
      /**
       * Constructor of CaMgdInvalidFilePathException class.
       */
      public CaMgdInvalidFilePathException(string fileName) {
         // An invalid path reports the same code that callers use for a missing file, so a check
         // on ES_FILENOTEXIST also catches this case.
         ErrorCode = CaMgdErrorStatus.ES_FILENOTEXIST;
         SetMessage(String.Format("The //file:{0} is an invalid file path.", fileName));
      }
   }

    /**
     * CaMgdInvalidFileException is exception thrown when the file handling
     * API is called with an invalid file.
     *
     * @library CAMgdContentData.dll
     *
     */
      public class CaMgdInvalidFileException : CaMgdException {
      /**
       * Constructor of CaMgdInvalidFileException class.
       */
      public CaMgdInvalidFileException(string fileName) {
         ErrorCode = CaMgdErrorStatus.ES_INVALIDFILE;
         SetMessage(String.Format("The //file:{0} is an invalid input file.", fileName));
      }
   }

  /**
   * CaMgdFileAccessException is exception thrown when the file handling
   * API is tried to write to a readonly file.
   *
   * @library CAMgdContentData.dll
   *
   */
      public class CaMgdFileAccessException : CaMgdException {
      /**
       * Constructor of CaMgdFileAccessException class.
       */
      public CaMgdFileAccessException(string fileName) {
         // This read-only case reports ES_WRITEACCESSNEEDED, while CaMgdWriteOnReadonlyException
         // reports ES_WRITEONREADONLY. Callers that test the code must handle both.
         ErrorCode = CaMgdErrorStatus.ES_WRITEACCESSNEEDED;
         SetMessage(String.Format("The //file:{0} is readonly.", fileName));
      }
   }

  /**
   * CaMgdFileAccessDeniedException is exception thrown when the file handling
   * API is unable to access the file.
   *
   * @library CAMgdContentData.dll
   *
   */
   public class CaMgdFileAccessDeniedException : CaMgdException {
      /**
       * Constructor of CaMgdFileAccessDeniedException class.
       */
      public CaMgdFileAccessDeniedException(string fileName) {
         ErrorCode = CaMgdErrorStatus.ES_ACCESSDENIED;
         SetMessage(String.Format("The //file:{0} is unaccessible.", fileName));
      }
   }

  /**
   * CaMgdAccessViolationException is exception thrown when the file handling
   * API is unable to access file because the file is being used by another
   * process.
   *
   * @library CAMgdContentData.dll
   *
   */
   public class CaMgdAccessViolationException : CaMgdException {
      /**
       * Constructor of CaMgdAccessViolationException class.
       */
      public CaMgdAccessViolationException(string fileName) {
         // Raised when another process holds the file open, not for a permissions failure. That
         // case uses ES_ACCESSDENIED.
         ErrorCode = CaMgdErrorStatus.ES_SHARING_VIOLATION;
         SetMessage(String.Format("The //file:{0} is opened by another process.", fileName));
      }
   }

   /**
   * CaMgdWriteOnReadonlyException is exception thrown when the file handling
   * API is unable to write to read-only file.
   *
   * @library CAMgdContentData.dll
   *
   */
   public class CaMgdWriteOnReadonlyException : CaMgdException {
      /**
       * Constructor of CaMgdWriteOnReadonlyException class.
       */
      public CaMgdWriteOnReadonlyException(string fileName) {
         ErrorCode = CaMgdErrorStatus.ES_WRITEONREADONLY;
         SetMessage(String.Format("Fail to write to readonly //file:{0}.", fileName));
      }
   }

    /**
     * CaMgdTermCaption contains the name and caption of a term
     *
     * @library CAMgdContentData.dll
     */
   public class CaMgdTermCaption {

      /**
       * Constructor of CaMgdTermCaption class.
       */
      public CaMgdTermCaption(
         string name,
         string displayName) {
         // Both values are stored as given, with no null or empty check. The object cannot change
         // after construction because it has no setters.
         m_name = name;
         m_displayName = displayName;
      }

      /// <summary>
      /// With only a name, DisplayName equals Name. For example, new CaMgdTermCaption("Width")
      /// gives Name "Width" and DisplayName "Width".
      /// </summary>
      public CaMgdTermCaption(
         string name) {
         m_name = name;
         m_displayName = name;
      }

      /**
       * Read the Term name.
       * @fntype Property
       *
       * @return Term name.
       */
      public string Name { get { return m_name; } }

      /**
       * Read the display name.
       * @fntype Property
       *
       * @return Display name.
       */
      public string DisplayName { get { return m_displayName; } }

      private string m_name;
      private string m_displayName;
   }

    /**
     * CaMgdFilterFactory class is used to create CaMgdCatalogFilter and
     * CaMgdContentFilter object.
     *
     * @library CAMgdContentData.dll
     *
     */
      public partial class CaMgdFilterFactory {

      /**
       * Constructor of CaMgdFilterFactory class.
       */
      public CaMgdFilterFactory() {
      }
   }
}

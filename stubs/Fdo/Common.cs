// Stand-in for the FDO data access API (OSGeo.FDO.Common): the exception a provider throws.
namespace OSGeo.FDO.Common
{
    public class Exception : System.Exception
    {
        public Exception() { }
        public Exception(string message) : base(message) { }
        public Exception(string message, System.Exception inner) : base(message, inner) { }
    }
}

using System.Net.Http;
using System.Net.NetworkInformation;
using System.Web.Http;
using System.Reflection;
using NorsaLia;

namespace DalroNix
{
    /// <summary>
    /// Reports the running assembly's file version inside a Ver object.
    /// </summary>
    public class VersionController : ApiController
    {
        public Ver GetVersion()
        {
            string version;
            Assembly assem = Assembly.GetExecutingAssembly();
            System.Diagnostics.FileVersionInfo fileinfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(assem.Location);
            // FileVersion can differ from the ProductVersion that Program.Main writes to the
            // startup log.
            version = fileinfo.FileVersion;
            return new Ver { v = version };
        }
    }
}

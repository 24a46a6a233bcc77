/*
 * Base WCF contract whose single Ping operation other contracts inherit, plus a constant address
 * for each host.
 */
using System.ServiceModel;

namespace Jaltazo.Common.Services
{
    [ServiceContract]
    public interface IService
    {
        [OperationContract]
        void Ping();
    }

    public static class Const
    {
        /// <summary>
        /// Each address uses the net.pipe scheme on localhost, so a service at it is reachable only
        /// through named pipes on the same machine.
        /// </summary>
        public const string BrowserServiceURL = "net.pipe://localhost/jaltazo.browser";

        public const string AcAdServiceURL = "net.pipe://localhost/jaltazo.acad";

        public const string RevitServiceURL = "net.pipe://localhost/jaltazo.revit";

        public const string ARESServiceURL = "net.pipe://localhost/jaltazo.ares";

        public const string SketchUpServiceURL = "net.pipe://localhost/jaltazo.sketchup";

        public const string GstarCADServiceURL = "net.pipe://localhost/jaltazo.gstarcad";
    }
}

/*
 * WCF contract, extending IService, for opening scans or projects in a viewer and for reporting
 * which kind of viewer the service is running, as a ServiceType value.
 */
using System.ServiceModel;
using System.Threading.Tasks;

namespace Jaltazo.Common.Services.Browser
{
    public enum ServiceType
    {
        Unknown,
        WebShare,
        krpano,
        SphereXG
    }

    [ServiceContract]
    public interface IJaltazoBrowserService : IService
    {
        [OperationContract]
        void OpenScan(double[] eye, double[] x, double[] y, double[] z, int[] ids);

        [OperationContract]
        Task OpenProject(string file);

        /// <summary>
        /// Returns a bool and completes synchronously, unlike OpenProject, which returns a Task.
        /// </summary>
        [OperationContract]
        bool OpenProjectV2(string file);

        [OperationContract]
        ServiceType CurrentServiceType();
    }
}

/*
 * WCF contract, extending IService, with the same operations as the ARES contract except that
 * SetElevation takes x, y and z rather than a single z value.
 */
using System.ServiceModel;

namespace Jaltazo.Common.Services.SketchUp
{
    [ServiceContract]
    public interface IJaltazoSketchUpService: IService
    {
        /// <summary>
        /// Takes three coordinates, so callers cannot reuse the single-value call used for the
        /// other hosts.
        /// </summary>
        [OperationContract]
        void SetElevation(double x, double y, double z);

        [OperationContract]
        void MoveSlice(double x, double y, double z);

        [OperationContract]
        void DrawPoint(double x, double y, double z, string href);

        [OperationContract]
        void SendStringToExecute(string data, double x, double y, double z);

        [OperationContract]
        void SetView(double eyex, double eyey, double eyez, double fx, double fy, double fz, double ux, double uy, double uz, double fov);
    }
}

/*
 * WCF contract that, like the AcAd contract, declares Ping itself rather than extending IService,
 * and offers the same elevation, slice, point, command-string and view operations.
 */
using System.ServiceModel;

namespace Jaltazo.Common.Services.GstarCAD
{
    [ServiceContract]
    public interface IJaltazoGstarCADService
    {
        [OperationContract]
        void Ping();

        [OperationContract]
        void SetElevation(double z);

        [OperationContract]
        void MoveSlice(double x, double y, double z);

        [OperationContract]
        void DrawPoint(double x, double y, double z, string href);

        [OperationContract]
        void SendStringToExecute(string data, double x, double y, double z);

        /// <summary>
        /// Takes three groups of three coordinates, followed by the field of view.
        /// </summary>
        [OperationContract]
        void SetView(double eyex, double eyey, double eyez, double fx, double fy, double fz, double ux, double uy, double uz, double fov);
    }
}

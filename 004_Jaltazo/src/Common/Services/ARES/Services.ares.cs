/*
 * WCF contract that inherits Ping from IService and sends commands to a host: set elevation, move
 * a slice, draw a point with an href, run a command string at a point, and set the view.
 */
using System.ServiceModel;

namespace Jaltazo.Common.Services.ARES
{
    [ServiceContract]
    public interface IJaltazoARESService: IService
    {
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

/*
 * WCF contract, extending IService, in which MoveSlice can also add an annotation, annotations can
 * be added on their own, and views are tied to a numbered position that can be hidden.
 */
using System.ServiceModel;

namespace Jaltazo.Common.Services.Revit
{
    [ServiceContract]
    public interface IJaltazoRevitService : IService
    {
        [OperationContract]
        void MoveSlice(double x, double y, double z, bool addAnotation);

        [OperationContract]
        void AddAnotation(double x, double y, double z);

        /// <summary>
        /// A caller that omits position gets -1.
        /// </summary>
        [OperationContract]
        void SetView(double eyex, double eyey, double eyez, double fx, double fy, double fz, double ux, double uy, double uz, double fov, int position = -1);

        [OperationContract]
        void HidePosition(int position);
    }
}

using System.Linq;
using System.ServiceModel;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Services.ARES;
using Telvinex.UtilsManaged;

namespace Jaltazo.ARES.Managed.Services
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class JaltazoARESService : IJaltazoARESService
    {
        public void Ping()
        {
        }

        public void SendStringToExecute(string data, double x, double y, double z)
        {
            SingletonBase<NativeAPI>.Instance.ToCloudCS(ref x, ref y, ref z);
            SingletonBase<NativeAPI>.Instance.WCC2UCS(ref x, ref y, ref z);

            data = data.Trim();

            var startTokens = data.Split(' ');

            if (!data.StartsWith("(") && !data.StartsWith("{") && startTokens.Length != 0)
            {
                // reconstruct data without the command header
                data = string.Join(" ", startTokens.Skip(1).ToArray()) + " ";
            }

            // always space at last (e.f. for navis command)
            if (!data.EndsWith(" "))
            {
                data += " ";
            }

            var structuredData = string.Format(data, 
                x.ToString("0.000", NumericHelper.NumberFormatInfoDecimalSeparatorPoint), 
                y.ToString("0.000", NumericHelper.NumberFormatInfoDecimalSeparatorPoint), 
                z.ToString("0.000", NumericHelper.NumberFormatInfoDecimalSeparatorPoint));

            SingletonBase<NativeAPI>.Instance.QueueExpr(structuredData, startTokens[0]);
        }

        public void MoveSlice(double x, double y, double z)
        {
            SingletonBase<NativeAPI>.Instance.MoveViewSectionCenter(x, y, z);
        }

        public void SetElevation(double z)
        {
            SingletonBase<NativeAPI>.Instance.SetElevation(z);
        }

        public void DrawPoint(double x, double y, double z, string href)
        {
            SingletonBase<NativeAPI>.Instance.DrawPoint(x, y, z, href);
        }
    }
}

using System;
using System.Linq;
using System.ServiceModel;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Services.ARES;
using Iera.UtilsManaged;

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

        /// <summary>
        /// The host has no call of its own for the view: it gets a DVIEW command as
        /// SendStringToExecute sends one. The target is one forward step from the eye; eye, target
        /// and up go through the same coordinate conversions as the points. The twist turns the
        /// command's default up (world Z on the view plane) to the given up, counterclockwise as
        /// seen from the eye; the field of view, in degrees across, gives the lens length of a
        /// 36 mm wide frame.
        /// </summary>
        public void SetView(double eyex, double eyey, double eyez, double fx, double fy, double fz, double ux, double uy, double uz, double fov)
        {
            double tx = eyex + fx, ty = eyey + fy, tz = eyez + fz;
            double upx = eyex + ux, upy = eyey + uy, upz = eyez + uz;

            ToHost(ref eyex, ref eyey, ref eyez);
            ToHost(ref tx, ref ty, ref tz);
            ToHost(ref upx, ref upy, ref upz);

            var d = new[] { tx - eyex, ty - eyey, tz - eyez };
            var distance = Math.Sqrt(Dot(d, d));
            d = new[] { d[0] / distance, d[1] / distance, d[2] / distance };

            var defaultUp = OnViewPlane(new[] { 0.0, 0.0, 1.0 }, d);
            if (defaultUp == null)
            {
                defaultUp = OnViewPlane(new[] { 0.0, 1.0, 0.0 }, d);
            }
            var up = OnViewPlane(new[] { upx - eyex, upy - eyey, upz - eyez }, d);
            var right = new[]
            {
                d[1] * defaultUp[2] - d[2] * defaultUp[1],
                d[2] * defaultUp[0] - d[0] * defaultUp[2],
                d[0] * defaultUp[1] - d[1] * defaultUp[0]
            };
            var twist = up == null ? 0.0 : Math.Atan2(-Dot(up, right), Dot(up, defaultUp)) * 180.0 / Math.PI;
            var lens = 18.0 / Math.Tan(fov * Math.PI / 360.0);

            var format = NumericHelper.NumberFormatInfoDecimalSeparatorPoint;
            var data = string.Format(format,
                "_PO {0:0.000},{1:0.000},{2:0.000} {3:0.000},{4:0.000},{5:0.000} _D {6:0.000} _TW {7:0.000} _Z {8:0.000} _X ",
                tx, ty, tz, eyex, eyey, eyez, distance, twist, lens);

            SingletonBase<NativeAPI>.Instance.QueueExpr(data, "_DVIEW");
        }

        private static void ToHost(ref double x, ref double y, ref double z)
        {
            SingletonBase<NativeAPI>.Instance.ToCloudCS(ref x, ref y, ref z);
            SingletonBase<NativeAPI>.Instance.WCC2UCS(ref x, ref y, ref z);
        }

        private static double Dot(double[] a, double[] b)
        {
            return a[0] * b[0] + a[1] * b[1] + a[2] * b[2];
        }

        /// <summary>
        /// The unit part of v across the view direction d, or null when v lies along d.
        /// </summary>
        private static double[] OnViewPlane(double[] v, double[] d)
        {
            var along = Dot(v, d);
            var p = new[] { v[0] - along * d[0], v[1] - along * d[1], v[2] - along * d[2] };
            var length = Math.Sqrt(Dot(p, p));
            return length < 1e-9 ? null : new[] { p[0] / length, p[1] / length, p[2] / length };
        }
    }
}

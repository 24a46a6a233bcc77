/*
 * Turns a pair of pointing angles in degrees into a measured 3D point. It builds a view direction,
 * maps it to a pixel on one cube face, reads the stored distance there from the distance folder,
 * and adds the scan position to the scaled direction. With a snap dictionary it also collects
 * distinct hits from the surrounding 5×5 pixels. Without one it searches rings of growing radius
 * for the first pixel that has a distance.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using Jaltazo.Common.Geometry;
using Jaltazo.Common.Imaging;

namespace Jaltazo.Krpano
{
	/// <summary>Точки измерений.</summary>
	public static class Taker
	{
		/// <summary>Получить точку.</summary>
		/// <param name="x">Горизонтальный угол наведения.</param>
		/// <param name="y">Вертикальный угол наведения.</param>
		/// <param name="z">Дистанция от центра сканирования.</param>
		/// <param name="dist">Дистанция в метрах.</param>
		/// <param name="snapPoints">Точки снапа.</param>
		/// <param name="distDir">Папка с дистанциями.</param>
		/// <exception cref="IOException"></exception>
		public static void GetPointInternal(
			ref double x, ref double y, ref double z, ref double dist,
			SortedDictionary<double, (double X, double Y, double Z)> snapPoints, string distDir)
		{
			Vector3d AxeZ = new Vector3d(0, 0, 1), AxeX = new Vector3d(1, 0, 0);
			// The view starts along +Y, is tilted by -y degrees about X, then turned by -x degrees
			// about Z.
			Vector3d EyeDir = new Vector3d(0, 1, 0).Rotate(Matrix3d.RotationMatrix(AxeX, -y * Math.PI / 180)).Rotate(Matrix3d.RotationMatrix(AxeZ, -x * Math.PI / 180));

			float cubeU = 0, cubeV = 0;
			int cubeFace = 0;
			Cube.XYZ2UV((float)EyeDir.X, (float)EyeDir.Y, (float)EyeDir.Z, ref cubeFace, ref cubeU, ref cubeV);
			// Cube coordinates are scaled to pixel indices by rounding.
			var pxx = (int)Math.Round(cubeU * Const.Size, 0);
			var pxy = (int)Math.Round(cubeV * Const.Size, 0);

			Cube cube = new Cube(distDir, cubeFace, false);
				try
				{
					double posX = 0, posY = 0, posZ = 0;
					Engine.ReadPos(distDir, ref posX, ref posY, ref posZ);

					if (snapPoints != null)
					{
						for (int i = pxx - 2; i <= pxx + 2; i++)
						{
							for (int j = pxy - 2; j <= pxy + 2; j++)
							{
								// Pixels off the 1024-pixel grid are skipped, as in the ring search.
								if (i < 0 || j < 0 || i >= Const.Size || j >= Const.Size) continue;
								// The centre is skipped here and read last, so its result is what
								// the ref parameters return.
								if (j == pxy && i == pxx) continue;

								TakePoint(out x, out y, out z, out dist, EyeDir, i, j, cube, posX, posY, posZ, false);
								if (dist <= 0) continue;
								// Points are keyed by distance, so a repeated distance keeps the
								// first point.
								if (snapPoints.ContainsKey(dist)) continue;
								snapPoints.Add(dist, (x, y, z));
							}
						}
						TakePoint(out x, out y, out z, out dist, EyeDir, pxx, pxy, cube, posX, posY, posZ, false);
					}
					else
					{
						for (int r = 0; r <= 2; r++)
						{
							for (int i = -r; i <= r; i++)
							{
								for (int j = -r; j <= r; j++)
								{
									// Only cells on the ring's border are read: r=0 is the centre,
									// r=1 its 8 neighbours, r=2 the 16 outer cells.
									if (Math.Abs(i) != r && Math.Abs(j) != r) continue;
									if (pxx + i < 0 || pxy + j < 0 || pxx + i >= Const.Size || pxy + j >= Const.Size) continue;
									TakePoint(out x, out y, out z, out dist, EyeDir, pxx + i, pxy + j, cube, posX, posY, posZ, false);
									// If no pixel has a distance, the outputs stay those of the
									// last pixel read.
									if (dist > 0) return;
								}
							}
						}
					}
				}
				finally
				{
					cube?.Dispose();
				}
		}

		private static void TakePoint(out double x, out double y, out double z, out double dist, Vector3d vector,
			int px, int py, Cube cube, double posX, double posY, double posZ, bool recursive)
		{
			dist = cube.ReadDistance(px, py, recursive);
			if (dist > 0)
			{
				// The direction is normalised first so the point lies exactly dist from the scan
				// position.
				vector.Normalize();
				vector *= dist;
				x = vector.X + posX;
				y = vector.Y + posY;
				z = vector.Z + posZ;
			}
			else
			{
				x = y = z = double.NaN;
			}
		}
	}
}

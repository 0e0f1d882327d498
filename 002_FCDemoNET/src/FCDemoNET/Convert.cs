/*
 * Converts points between Cartesian and polar coordinates around a center. Angles are in degrees
 * counterclockwise, and y is subtracted because screen y grows downward.
 */
using System;
using System.Drawing;

namespace FCDemoNET
{
	internal class Convert
	{
		public static void PolarToDekart(PointF coordCenter, float a, float r, ref PointF dekart)
		{
			if (r == 0)
			{
				dekart = coordCenter;
				return;
			}
			dekart.X = (float)(coordCenter.X + Math.Cos(a * Math.PI / 180)*r);
			dekart.Y = (float)(coordCenter.Y - Math.Sin(a * Math.PI / 180)*r);
		}

		public static void DekartToPolar(PointF coordCenter, PointF dekart, ref float a, ref float r) 
		{
			if (coordCenter == dekart)
			{
				a = 0;
				r = 0;
				return;
			}
			float dx = dekart.X - coordCenter.X;
			float dy = dekart.Y - coordCenter.Y;
			r = (float)Math.Sqrt(Math.Pow(dx, 2) + Math.Pow(dy, 2));
			// Atan yields -90..90, and adding 180 covers points left of the center. For example,
			// dx=-1 and dy=0 give 180.
			a = (float)(Math.Atan(-dy / dx) * 180.0 / Math.PI);
			if (dx < 0)
				a += 180;
		}
	}
}

/*
 * Fits a fourth-degree polynomial exactly through five points and evaluates it.
 * gleichungssystem_aufstellen builds a 5x6 augmented matrix, eliminate solves it by Gaussian
 * elimination with row pivoting, and substitute stores the result in coefficients for GetValue.
 * Until the first fit, GetValue returns 0. Matrices use 1-based indices, so row and column 0 stay
 * unused.
 */
using System;
using TORLATIX.Core;

namespace TORLATIX.LaserScan
{
	internal class clsFktThrough5Points
	{
		private const string CLASS_NAME = "clsFktThrough5Points";

		private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.clsFktThrough5Points;

		private const clsLogging.enmMsgTypes LOG_MSG = clsLogging.enmMsgTypes.CLASS;

		/// <summary>
		/// coefficients[k] is the factor of x to the power k, for k from 0 to 4.
		/// </summary>
		private double[] coefficients = new double[10];

		private double[] xi = new double[10];

		private double[] yi = new double[10];

		private const int N = 5;

		public void gleichungssystem_aufstellen(double[] XValues, double[] YValues)
		{
			int num;
			double[,] array = new double[10, 10];
			int num2 = 0;
			do
			{
				xi[num2] = 0.0;
				yi[num2] = 0.0;
				num2++;
			}
			while (num2 <= 6);
			// Only the first five entries of each array are read, and shorter arrays throw.
			// Repeated x values make the matrix singular.
			xi[1] = XValues[0];
			yi[1] = YValues[0];
			xi[2] = XValues[1];
			yi[2] = YValues[1];
			xi[3] = XValues[2];
			yi[3] = YValues[2];
			xi[4] = XValues[3];
			yi[4] = YValues[3];
			xi[5] = XValues[4];
			yi[5] = YValues[4];
			for (num = 1; num <= 5; num++)
			{
				// Each row states a*x^4 + b*x^3 + c*x^2 + d*x + e = y, with y as column 6.
				array[num, 1] = Math.Pow(xi[num], 4.0);
				array[num, 2] = Math.Pow(xi[num], 3.0);
				array[num, 3] = Math.Pow(xi[num], 2.0);
				array[num, 4] = xi[num];
				array[num, 5] = 1.0;
				array[num, 6] = yi[num];
			}
			eliminate(array);
		}

		public double GetValue(double x)
		{
			return coefficients[4] * Math.Pow(x, 4.0) + coefficients[3] * Math.Pow(x, 3.0) + coefficients[2] * Math.Pow(x, 2.0) + coefficients[1] * x + coefficients[0];
		}

		private void eliminate(double[,] ko)
		{
			for (int i = 1; i <= 5; i++)
			{
				int num = i;
				for (int j = i + 1; j <= 5; j++)
				{
					// Moves the row with the largest absolute value in column i up to reduce
					// rounding error.
					if (Math.Abs(ko[j, i]) > Math.Abs(ko[num, i]))
					{
						num = j;
					}
				}
				for (int k = i; k <= 6; k++)
				{
					double num2 = ko[i, k];
					ko[i, k] = ko[num, k];
					ko[num, k] = num2;
				}
				for (int l = i + 1; l <= 5; l++)
				{
					for (int m = 6; m >= i; m--)
					{
						ko[l, m] -= ko[i, m] * ko[l, i] / ko[i, i];
					}
				}
			}
			substitute(ko);
		}

		private void substitute(double[,] ko)
		{
			int num;
			int num2;
			double num3 = 0.0;
			double[] array = new double[10];
			num = 1;
			do
			{
				array[num] = 0.0;
				num++;
			}
			while (num <= 6);
			for (num2 = 5; num2 >= 1; num2--)
			{
				num3 = 0.0;
				for (num = num2 + 1; num <= 5; num++)
				{
					num3 += ko[num2, num] * array[num];
				}
				array[num2] = (ko[num2, 6] - num3) / ko[num2, num2];
			}
			num = 1;
			do
			{
				// The solution runs from the highest power down, so array[1], the x^4 factor, goes
				// to coefficients[4].
				coefficients[5 - num] = array[num];
				num++;
			}
			while (num <= 5);
		}
	}
}

#region NameSpace
#endregion NameSpace
namespace TORLATIX.LaserScan
{
	/// <summary>
	/// Berechnung der Funktion einer Geraden durch 2 Punkte.
	/// </summary>
	internal class clsFktThrough2Points
	{
      #region private Konstanten
      private const string CLASS_NAME = "clsFktThrough2Points";
      private const TORLATIX.Core.clsCore.enmClassTypes CLASS_TYPE = TORLATIX.Core.clsCore.enmClassTypes.clsLaser;
      private const TORLATIX.Core.clsLogging.enmMsgTypes LOG_MSG = TORLATIX.Core.clsLogging.enmMsgTypes.monInfo;
      #endregion       
      #region var declarations
	  double m;
      double b;
      #endregion
      #region public methods              
      /// <summary>
      /// Gerade durch zwei Punkte aufstellen
      /// </summary>
      /// <param name="x1">Punkt 1, x</param>
      /// <param name="y1">Punkt 1, y</param>
      /// <param name="x2">Punkt 2, x</param>
      /// <param name="y2">Punkt 2, y</param>
      public void gleichungssystem_aufstellen(double x1, double y1, double x2, double y2)
      {
         //berechnet
        m=(y2-y1)/(x2-x1);
        // The intercept is taken from point 2, e.g. (0,1) and (2,5) give m = 2, b = 1. If x1 ==
        // x2, the double division yields infinity or NaN instead of throwing.
        b= y2- m * x2;
      }
      /// <summary>
      /// return wert von der funktion
      /// </summary>
      /// <param name="x">x</param>
      /// <returns>y</returns>
      public double GetValue(double x)
      {
        // Valid only after gleichungssystem_aufstellen; before that m and b are 0, so the result
        // is always 0.
        return (m * x + b);
      }
      #endregion
    }
}

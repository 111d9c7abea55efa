/*
 * Converts centimetres to inches, millimetres or metres, and radians to degrees or gradians,
 * choosing the factor by a nested enum value.
 */
namespace Fenravia.Common.NetUtils
{
    public static class UnitConverter
    {
        /// <summary>
        /// 公分轉長度
        /// </summary>
        /// <param name="unittype"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public static double Cmto(Distunits unittype, double value)
        {
            // Stays 0 for any enum value without a case, so an unexpected unit gives 0 rather than
            // an error.
            double returnResult = 0;
            switch (unittype)
            {
                case Distunits.IN:
                    // 2.54 cm make one inch, so 5.08 gives 2.
                    returnResult = value / 2.54;
                    break;

                case Distunits.MM:
                    returnResult = value * 10;
                    break;

                case Distunits.M:
                    returnResult = value * 0.01;
                    break;
            }

            return returnResult;
        }
        /// <summary>
        /// 弧度轉角度
        /// </summary>
        /// <param name="unittype"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        public static double Radto(Angunits unittype, double value)
        {
            double returnResult = 0;
            switch (unittype)
            {
                case Angunits.DEG:
                    returnResult = value * 180 / System.Math.PI;
                    break;

                case Angunits.GRA:
                    // This factor is 200/π, since π radians equal 200 gradians. Example: π/2 gives
                    // 100.
                    returnResult = value * 63.66197720;
                    break;
            }

            return returnResult;
        }
        /// <summary>
        /// Nested in the class, so callers write UnitConverter.Distunits.MM.
        /// </summary>
        public enum Distunits
        {
            IN,
            MM,
            M
        }
        public enum Angunits
        {
            DEG,
            GRA,

        }


    }
}

/*
 * Turns a decimal scale into a "numerator:denominator" string by way of a recursive
 * continued-fraction expansion, and offers a rounding helper that approximates truncation to a
 * given number of decimal places.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace Fenravia.Common.NetUtils
{
    public static class MathUtils
    {
        /// <summary>
        /// Convert Scale value to fraction display
        /// </summary>
        /// <param name="ScaleVal"></param>
        /// <returns></returns>
        public static string ConvScale2Fraction(double ScaleVal)
        {
            // Example: 0.4 gives "2:5", and 0.5 gives "1:2".
            Dictionary<string, int> convResult = DecToFrac(ScaleVal);
            return convResult["numerator"].ToString() + ":" + convResult["denom"].ToString();
        }
        private static Dictionary<string, int> DecToFrac(double decimalNum)
        {
            Dictionary<string, int> retDict = new Dictionary<string, int>();
            // Works on the reciprocal, so each step peels off its whole part and recurses on the
            // fraction that remains.
            var decScale = 1.0 / decimalNum;
            var intPart = (int)decScale;
            var xValue = Math.Abs(Math.Abs(decScale) - (int)Math.Abs(decScale));
            // This recurses only when the leftover fraction is above about 0.0009. Smaller
            // leftovers count as zero, which ends the expansion. Tracing 0.4: decScale 2.5,
            // leftover 0.5, the recursion returns 1/2, so denom = 2*2+1 = 5 and numerator = 2.
            if ((1.0 / (xValue + 0.0001)) < 1000)
            {
                var ret = DecToFrac(xValue);
                retDict.Add("denom", (ret["denom"] * intPart + ret["numerator"]));
                retDict.Add("numerator", ret["denom"]);
            }
            else
            {
                retDict.Add("numerator", 1);
                retDict.Add("denom", (int)decScale);
            }




            return retDict;
        }
        public static double TruncateDoubletoDecimals(double num, int decimalPlaces)
        {
            string temp = "0.";

            for (int i = 1; i < decimalPlaces; i++)
            {
                temp += "0";

            }

            temp += "5";

            // For 2 places, temp is "0.05" and dividing by 10 gives 0.005. So 1.239 becomes
            // round(1.234, 2) = 1.23. Invariant culture makes the '.' parse the same under any
            // locale.
            return Math.Round(num - Convert.ToDouble(temp, CultureInfo.InvariantCulture) / 10, decimalPlaces);

        }
    }
}

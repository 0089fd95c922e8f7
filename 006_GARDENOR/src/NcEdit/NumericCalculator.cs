using System;
using System.Linq;

namespace NcEdit
{
    /// <summary>
    /// Static-only helpers that parse user-typed numbers and return a machining result rounded to
    /// three decimals with a dot separator, or "" when any input fails to parse or a divisor is
    /// zero.
    /// </summary>
    internal sealed class NumericCalculator
    {
        //=================================================================================
        //=================================================================================
        #region Math
        //=================================================================================
        //=================================================================================

        #region Methods

        //-------------------------------------------------------------------------------------
        // Convert from string
        //-------------------------------------------------------------------------------------
        public static bool IsNumber(string input)
        {
            double result;
            // Parses with the current culture, so callers must normalize separators first; a null
            // or empty input returns false rather than throwing.
            return double.TryParse(input, out result);
        }

        //------------------------------------------------------------------------------------
        // Replaces separators with the current culture's decimal separator
        //------------------------------------------------------------------------------------
        public static string NormalizeDecimalSeparator(string input)
        {
            string result;
            result = input.Replace(StringResources.GetResourceString(-753093529), System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator);
            result = result.Replace(StringResources.GetResourceString(-753093612), System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator);
            return result;
        }

        //------------------------------------------------------------------------------------
        //  "," -> "."
        // Nokta yerlerini degistirir
        //------------------------------------------------------------------------------------
        public static string ReplaceCommaWithDot(string input)
        {
            string result;
            // Math.Round(...).ToString() formats with the current culture, so under a comma
            // culture 12.5 comes out as "12,5"; this turns it back into "12.5" so every result
            // uses a dot.
            result = input.Replace(',', '.');
            return result;
        }

        //------------------------------------------------------------------------------------
        //  (1000 x HIZ) / (π x CAP)
        //------------------------------------------------------------------------------------
        public static string CalculateCircularRatio(string hiz, string cap)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            // Normalizing must happen before IsNumber, otherwise a separator the current culture
            // does not use would make a valid entry look invalid.
            result1 = NormalizeDecimalSeparator(hiz); result2 = NormalizeDecimalSeparator(cap);
            if (IsNumber(result1) && IsNumber(result2))
            {
                // A zero diameter would divide by zero and give Infinity; the empty string is
                // returned instead.
                if (System.Convert.ToDouble(result2) != 0)
                {
                    // Example: HIZ 200, CAP 50 gives 200 * 1000 / (π * 50) = 1273.240.
                    double value = System.Convert.ToDouble(result1) * 1000 / (Math.PI * System.Convert.ToDouble(result2));

                    result3 = Math.Round(value, 3).ToString();
                    result3 = ReplaceCommaWithDot(result3);
                }
            }

            return result3;
        }

        //------------------------------------------------------------------------------------
        //  (devir x π * çap) / (1000)
        //------------------------------------------------------------------------------------
        public static string CalculateCircumferenceLength(string devir, string çap)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            result1 = NormalizeDecimalSeparator(devir); result2 = NormalizeDecimalSeparator(çap);
            if (IsNumber(result1) && IsNumber(result2))
            {
                // No zero check is needed here because nothing is divided by an input. Example:
                // devir 1273.24, çap 50 gives 1273.24 * π * 50 / 1000 = 200.000.
                double value = System.Convert.ToDouble(result1) * Math.PI * System.Convert.ToDouble(result2) / 1000;

                result3 = Math.Round(value, 3).ToString();
                result3 = ReplaceCommaWithDot(result3);
            }

            return result3;
        }

        //------------------------------------------------------------------------------------
        //  (işi x ilerleme x faktör)
        //------------------------------------------------------------------------------------
        public static string MultiplyThreeValues(string devir, string besleme, string faktör)
        {
            string result1 = ""; string result2 = ""; string result3 = ""; string result4 = "";

            result1 = NormalizeDecimalSeparator(devir); result2 = NormalizeDecimalSeparator(besleme); result3 = NormalizeDecimalSeparator(faktör);
            if (IsNumber(result1) && IsNumber(result2) && IsNumber(result3))
            {
                // Example: 1000 * 0.1 * 4 = 400.
                double value = System.Convert.ToDouble(result1) * System.Convert.ToDouble(result2) * System.Convert.ToDouble(result3);

                result4 = Math.Round(value, 3).ToString();
                result4 = ReplaceCommaWithDot(result4);
            }

            return result4;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x T)
        //------------------------------------------------------------------------------------
        public static string MultiplyTwoValues(string uzunluk, string takım)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            // The arguments are read in the opposite order to the parameter list; since the result
            // is a plain product this has no effect on the value.
            result1 = NormalizeDecimalSeparator(takım); result2 = NormalizeDecimalSeparator(uzunluk);
            if (IsNumber(result1) && IsNumber(result2))
            {
                double value = System.Convert.ToDouble(result1) * System.Convert.ToDouble(result2);

                result3 = Math.Round(value, 3).ToString();
                result3 = ReplaceCommaWithDot(result3);
            }

            return result3;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x sqr(devir / beslem))
        //------------------------------------------------------------------------------------
        public static string CalculateScaledSquareRoot(string uzunluk, string devir, string beslem)
        {
            string result1 = ""; string result2 = ""; string result3 = ""; string result4 = "";

            result1 = NormalizeDecimalSeparator(uzunluk); result2 = NormalizeDecimalSeparator(devir); result3 = NormalizeDecimalSeparator(beslem);
            if (IsNumber(result1) && IsNumber(result2) && IsNumber(result3))
            {
                // Only the divisor is checked. A negative ratio makes Math.Sqrt return NaN, which
                // still reaches the output as text rather than as "".
                if (System.Convert.ToDouble(result3) != 0)
                {
                    // Example: uzunluk 10, devir 400, beslem 100 gives 10 * sqrt(4) = 20.
                    double value = System.Convert.ToDouble(result1) * Math.Sqrt(System.Convert.ToDouble(result2) / System.Convert.ToDouble(result3));

                    result4 = Math.Round(value, 3).ToString();
                    result4 = ReplaceCommaWithDot(result4);
                }
            }

            return result4;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x sqr(beslem/devir))
        //------------------------------------------------------------------------------------
        public static string CalculateInverseScaledSquareRoot(string uzunluk, string devir, string beslem)
        {
            string result1 = ""; string result2 = ""; string result3 = ""; string result4 = "";

            result1 = NormalizeDecimalSeparator(uzunluk); result2 = NormalizeDecimalSeparator(devir); result3 = NormalizeDecimalSeparator(beslem);
            if (IsNumber(result1) && IsNumber(result2) && IsNumber(result3))
            {
                // Both values are checked even though only devir is the divisor here; a zero
                // beslem therefore also returns "", although it would give sqrt(0) = 0.
                if (System.Convert.ToDouble(result3) != 0 && System.Convert.ToDouble(result2) != 0)
                {
                    // Example: uzunluk 10, devir 100, beslem 400 gives 10 * sqrt(4) = 20.
                    double value = System.Convert.ToDouble(result1) * Math.Sqrt(System.Convert.ToDouble(result3) / System.Convert.ToDouble(result2));

                    result4 = Math.Round(value, 3).ToString();
                    result4 = ReplaceCommaWithDot(result4);
                }
            }

            return result4;
        }

        //------------------------------------------------------------------------------------
        //  (TCDEvir x π * çap) / (1000)
        //------------------------------------------------------------------------------------
        public static string CalculateCircumferenceValue(string tcddevir, string çap)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            result1 = NormalizeDecimalSeparator(tcddevir); result2 = NormalizeDecimalSeparator(çap);
            if (IsNumber(result1) && IsNumber(result2))
            {
                // Same formula as CalculateCircumferenceLength, applied to the TCD speed.
                double value = System.Convert.ToDouble(result1) * Math.PI * System.Convert.ToDouble(result2) / 1000;

                result3 = Math.Round(value, 3).ToString();
                result3 = ReplaceCommaWithDot(result3);
            }

            return result3;
        }

        //------------------------------------------------------------------------------------
        //  (1000 x TCDHIZ) / (π x CAP)
        //------------------------------------------------------------------------------------
        public static string CalculateCircularRatioChecked(string tcdhiz, string çap)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            result1 = NormalizeDecimalSeparator(tcdhiz); result2 = NormalizeDecimalSeparator(çap);
            if (IsNumber(result1) && IsNumber(result2))
            {
                if (System.Convert.ToDouble(result2) != 0)
                {
                    // Same formula and zero-divisor guard as CalculateCircularRatio.
                    double value = System.Convert.ToDouble(result1) * 1000 / (Math.PI * System.Convert.ToDouble(result2));

                    result3 = Math.Round(value, 3).ToString();
                    result3 = ReplaceCommaWithDot(result3);
                }
            }

            return result3;
        }

        //------------------------------------------------------------------------------------
        //  (TCDHIZ x TCDHIZ x 50) / (TCD)
        //------------------------------------------------------------------------------------
        public static string CalculateSquareScaledLoad(string tcdhiz, string tcd)
        {
            string result1 = ""; string result2 = ""; string result3 = "";

            result1 = NormalizeDecimalSeparator(tcdhiz); result2 = NormalizeDecimalSeparator(tcd);
            if (IsNumber(result1) && IsNumber(result2))
            {
                if (System.Convert.ToDouble(result2) != 0)
                {
                    // The first input is squared, so its sign does not change the result. Example:
                    // TCDHIZ 2, TCD 10 gives 2 * 2 * 50 / 10 = 20.
                    double value = System.Convert.ToDouble(result1) * System.Convert.ToDouble(result1) * 50 / System.Convert.ToDouble(result2);

                    result3 = Math.Round(value, 3).ToString();
                    result3 = ReplaceCommaWithDot(result3);
                }
            }

            return result3;
        }
        #endregion //Methods
        //=================================================================================
        //=================================================================================
        #endregion //Math
        //=================================================================================
        //=================================================================================


    }
}

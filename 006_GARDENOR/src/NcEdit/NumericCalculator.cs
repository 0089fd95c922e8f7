/*
 * Evaluates a fixed set of arithmetic formulas on numeric text and returns the rounded result as
 * text. Each formula method first passes every argument through NormalizeDecimalSeparator so it
 * parses under the current culture, then checks it with IsNumber. It guards any division by an
 * argument against zero, computes in double, rounds to three decimals with Math.Round and turns
 * any comma in the formatted result into a dot. A method returns an empty string when an argument
 * does not parse or a guarded divisor is zero. The class holds no state, so the static methods can
 * be called in any order.
 */
using System;
using System.Linq;

namespace NcEdit
{
    /// <summary>
    /// Holds only static methods, and callers use them without creating an instance.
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
            return double.TryParse(input, out result);
        }

        //------------------------------------------------------------------------------------
        // Replaces separators with the current culture's decimal separator
        //------------------------------------------------------------------------------------
        public static string NormalizeDecimalSeparator(string input)
        {
            string result;
            // Each of the two separator strings fetched from StringResources is replaced by the
            // current culture's decimal separator, so the parse in IsNumber accepts either form. A
            // null input throws NullReferenceException here, before any parsing.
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
            // Formatting with ToString uses the current culture, which may write a comma as the
            // decimal mark. Swapping it makes every result use a dot regardless of culture.
            result = input.Replace(',', '.');
            return result;
        }

        //------------------------------------------------------------------------------------
        //  (1000 x HIZ) / (π x CAP)
        //------------------------------------------------------------------------------------
        public static string CalculateCircularRatio(string hiz, string cap)
        {
            string speedText = ""; string diameterText = ""; string result = "";

            speedText = NormalizeDecimalSeparator(hiz); diameterText = NormalizeDecimalSeparator(cap);
            if (IsNumber(speedText) && IsNumber(diameterText))
            {
                // The divisor is π times the diameterText value, so only a zero value needs
                // guarding. When it is zero, the result stays empty instead of becoming infinity.
                if (System.Convert.ToDouble(diameterText) != 0)
                {
                    // For example, "100" and "50" give 100000 / (π × 50) ≈ 636.61977, which rounds
                    // to 636.62 and is returned as "636.62".
                    double value = System.Convert.ToDouble(speedText) * 1000 / (Math.PI * System.Convert.ToDouble(diameterText));

                    // Math.Round with two arguments rounds midpoints to the even digit, so 0.0005
                    // becomes 0.
                    result = Math.Round(value, 3).ToString();
                    result = ReplaceCommaWithDot(result);
                }
            }

            // This is empty when either argument fails IsNumber or the diameterText value is zero.
            return result;
        }

        //------------------------------------------------------------------------------------
        //  (devir x π * çap) / (1000)
        //------------------------------------------------------------------------------------
        public static string CalculateCircumferenceLength(string devir, string çap)
        {
            string revolutionsText = ""; string diameterText = ""; string result = "";

            revolutionsText = NormalizeDecimalSeparator(devir); diameterText = NormalizeDecimalSeparator(çap);
            if (IsNumber(revolutionsText) && IsNumber(diameterText))
            {
                // No zero check is needed because the only divisor is the constant 1000. For
                // example, "636.62" and "50" give ≈ 100.00003, returned as "100", which reverses
                // CalculateCircularRatio.
                double value = System.Convert.ToDouble(revolutionsText) * Math.PI * System.Convert.ToDouble(diameterText) / 1000;

                result = Math.Round(value, 3).ToString();
                result = ReplaceCommaWithDot(result);
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (işi x ilerleme x faktör)
        //------------------------------------------------------------------------------------
        public static string MultiplyThreeValues(string devir, string besleme, string faktör)
        {
            string revolutionsText = ""; string feedText = ""; string factorText = ""; string result = "";

            revolutionsText = NormalizeDecimalSeparator(devir); feedText = NormalizeDecimalSeparator(besleme); factorText = NormalizeDecimalSeparator(faktör);
            if (IsNumber(revolutionsText) && IsNumber(feedText) && IsNumber(factorText))
            {
                // All three factors must parse, otherwise the result is empty. For example,
                // "1000", "0.2" and "2" give 400.
                double value = System.Convert.ToDouble(revolutionsText) * System.Convert.ToDouble(feedText) * System.Convert.ToDouble(factorText);

                result = Math.Round(value, 3).ToString();
                result = ReplaceCommaWithDot(result);
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x T)
        //------------------------------------------------------------------------------------
        public static string MultiplyTwoValues(string uzunluk, string takım)
        {
            string toolText = ""; string lengthText = ""; string result = "";

            toolText = NormalizeDecimalSeparator(takım); lengthText = NormalizeDecimalSeparator(uzunluk);
            if (IsNumber(toolText) && IsNumber(lengthText))
            {
                // The takım value is normalized first, but the product does not depend on order.
                // For example, uzunluk "12.5" and takım "4" give "50".
                double value = System.Convert.ToDouble(toolText) * System.Convert.ToDouble(lengthText);

                result = Math.Round(value, 3).ToString();
                result = ReplaceCommaWithDot(result);
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x sqr(devir / beslem))
        //------------------------------------------------------------------------------------
        public static string CalculateScaledSquareRoot(string uzunluk, string devir, string beslem)
        {
            string lengthText = ""; string revolutionsText = ""; string feedText = ""; string result = "";

            lengthText = NormalizeDecimalSeparator(uzunluk); revolutionsText = NormalizeDecimalSeparator(devir); feedText = NormalizeDecimalSeparator(beslem);
            if (IsNumber(lengthText) && IsNumber(revolutionsText) && IsNumber(feedText))
            {
                // Only feedText is guarded because it is the divisor. A zero revolutionsText
                // simply yields 0.
                if (System.Convert.ToDouble(feedText) != 0)
                {
                    // For example, uzunluk "10", devir "400" and beslem "4" give 10 × √(400 / 4) =
                    // 10 × 10 = 100.
                    double value = System.Convert.ToDouble(lengthText) * Math.Sqrt(System.Convert.ToDouble(revolutionsText) / System.Convert.ToDouble(feedText));

                    result = Math.Round(value, 3).ToString();
                    result = ReplaceCommaWithDot(result);
                }
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (uzunluk x sqr(beslem/devir))
        //------------------------------------------------------------------------------------
        public static string CalculateInverseScaledSquareRoot(string uzunluk, string devir, string beslem)
        {
            string lengthText = ""; string revolutionsText = ""; string feedText = ""; string result = "";

            lengthText = NormalizeDecimalSeparator(uzunluk); revolutionsText = NormalizeDecimalSeparator(devir); feedText = NormalizeDecimalSeparator(beslem);
            if (IsNumber(lengthText) && IsNumber(revolutionsText) && IsNumber(feedText))
            {
                // Both values are checked. beslem is the numerator here, but the guard still
                // returns an empty result when it is zero.
                if (System.Convert.ToDouble(feedText) != 0 && System.Convert.ToDouble(revolutionsText) != 0)
                {
                    // This is the ratio inverted from CalculateScaledSquareRoot. For example,
                    // uzunluk "10", devir "400" and beslem "4" give 10 × √(4 / 400) = 10 × 0.1 =
                    // 1.
                    double value = System.Convert.ToDouble(lengthText) * Math.Sqrt(System.Convert.ToDouble(feedText) / System.Convert.ToDouble(revolutionsText));

                    result = Math.Round(value, 3).ToString();
                    result = ReplaceCommaWithDot(result);
                }
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (TCDEvir x π * çap) / (1000)
        //------------------------------------------------------------------------------------
        public static string CalculateCircumferenceValue(string tcddevir, string çap)
        {
            string tcdRevolutionsText = ""; string diameterText = ""; string result = "";

            tcdRevolutionsText = NormalizeDecimalSeparator(tcddevir); diameterText = NormalizeDecimalSeparator(çap);
            if (IsNumber(tcdRevolutionsText) && IsNumber(diameterText))
            {
                // This is the same computation as CalculateCircumferenceLength, applied to the
                // tcddevir argument.
                double value = System.Convert.ToDouble(tcdRevolutionsText) * Math.PI * System.Convert.ToDouble(diameterText) / 1000;

                result = Math.Round(value, 3).ToString();
                result = ReplaceCommaWithDot(result);
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (1000 x TCDHIZ) / (π x CAP)
        //------------------------------------------------------------------------------------
        public static string CalculateCircularRatioChecked(string tcdhiz, string çap)
        {
            string tcdSpeedText = ""; string diameterText = ""; string result = "";

            tcdSpeedText = NormalizeDecimalSeparator(tcdhiz); diameterText = NormalizeDecimalSeparator(çap);
            if (IsNumber(tcdSpeedText) && IsNumber(diameterText))
            {
                if (System.Convert.ToDouble(diameterText) != 0)
                {
                    // This is the same computation and zero guard as CalculateCircularRatio,
                    // applied to the tcdhiz argument.
                    double value = System.Convert.ToDouble(tcdSpeedText) * 1000 / (Math.PI * System.Convert.ToDouble(diameterText));

                    result = Math.Round(value, 3).ToString();
                    result = ReplaceCommaWithDot(result);
                }
            }

            return result;
        }

        //------------------------------------------------------------------------------------
        //  (TCDHIZ x TCDHIZ x 50) / (TCD)
        //------------------------------------------------------------------------------------
        public static string CalculateSquareScaledLoad(string tcdhiz, string tcd)
        {
            string tcdSpeedText = ""; string tcdText = ""; string result = "";

            tcdSpeedText = NormalizeDecimalSeparator(tcdhiz); tcdText = NormalizeDecimalSeparator(tcd);
            if (IsNumber(tcdSpeedText) && IsNumber(tcdText))
            {
                if (System.Convert.ToDouble(tcdText) != 0)
                {
                    // The tcdSpeedText value is squared, so its sign does not affect the result.
                    // For example, tcdhiz "20" and tcd "8" give 20 × 20 × 50 / 8 = 2500.
                    double value = System.Convert.ToDouble(tcdSpeedText) * System.Convert.ToDouble(tcdSpeedText) * 50 / System.Convert.ToDouble(tcdText);

                    result = Math.Round(value, 3).ToString();
                    result = ReplaceCommaWithDot(result);
                }
            }

            return result;
        }
        #endregion //Methods
        //=================================================================================
        //=================================================================================
        #endregion //Math
        //=================================================================================
        //=================================================================================


    }
}

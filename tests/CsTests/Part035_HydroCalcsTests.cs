/*
 * Tests the hydrology calculations: SCS and curve-number runoff, composite and weighted curve
 * numbers, travel times and time of concentration, rational peak discharge, and IDF data built
 * from Hydro-35 depths. Each method returns a bool and writes its result into a DoubleValue passed
 * by ref. That result is given in the unit the caller's DoubleValue already carries. Methods also
 * append one line per bad parameter to the shared message string. The expected values are
 * recomputed inline from the formulas, so the tests pin the arithmetic as well as the unit
 * handling.
 */
using System;
using System.Collections.Generic;
using Autodesk.SOLLETRO.AeccHydroCalcsCS;
using Xunit;

namespace CsTests
{
    public class Part035_HydroCalcsTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so calc and emsg start fresh every time.
        /// </summary>
        private readonly AeccHydrologyCalculations calc = new AeccHydrologyCalculations();
        /// <summary>
        /// Messages pile up across calls within one test; the invalid-input test checks the whole
        /// sequence.
        /// </summary>
        private string emsg = "";

        /// <summary>
        /// These helpers tag plain numbers with units; inputs given in other units are converted by
        /// the calculator.
        /// </summary>
        private static DoubleValue In(double v) { return new DoubleValue(v, eUnits.kInches); }
        private static DoubleValue Ft(double v) { return new DoubleValue(v, eUnits.kFeet); }
        private static DoubleValue Ratio(double v) { return new DoubleValue(v, eUnits.kUnitsPerUnit); }

        [Fact]
        public void Runoff_BySCSAndCurveNumber()
        {
            var runoff = In(0);
            Assert.True(calc.RunoffBySCS(In(3), 2, 0.4, ref runoff, ref emsg));
            // The expected value reads as (P − 0.4)² / (P − 0.4 + 2): 3 in gives 2.6² / 4.6 ≈
            // 1.470 in.
            Assert.Equal(2.6 * 2.6 / 4.6, runoff.CurValue, 9);

            // CN 80: S = 2.5, Ia = 0.5; 5 in of rain gives 4.5^2 / 7 in, asked for in feet.
            runoff = Ft(0);
            Assert.True(calc.RunoffByCurveNumber_AssumedInitial(In(5), 80, ref runoff, 2, ref emsg));
            // The runoff is 20.25 / 7 ≈ 2.893 in, and it is divided by 12 because the result was
            // asked for in feet, giving about 0.241 ft.
            Assert.Equal(4.5 * 4.5 / 7 / 12, runoff.CurValue, 9);

            // Wet condition 3 raises CN 80 to 91.
            runoff = In(0);
            Assert.True(calc.RunoffByCurveNumber_AssumedInitial(In(5), 80, ref runoff, 3, ref emsg));
            // CN 91 gives S = 1000/91 − 10 ≈ 0.989 and Ia ≈ 0.198, so the runoff is 4.802² / 5.791
            // ≈ 3.982 in.
            Assert.Equal(3.982088, runoff.CurValue, 5);
            Assert.Equal("", emsg);
        }

        [Fact]
        public void CurveNumbers_CompositeAndAreaWeighted()
        {
            uint cn = 0;
            Assert.True(calc.CompositeCNFromConnectedImperviousArea(0.3, 80, ref cn, ref emsg));
            // 85 fits 80 + 0.3·(98 − 80) = 85.4, kept as a whole number.
            Assert.Equal(85u, cn);
            Assert.True(calc.CompositeCNFromUnconnectedImperviousArea(0.4, 0.2, 70, ref cn, ref emsg));
            // 74 fits 70 + 0.2·(98 − 70)·(1 − 0.4/2) = 74.48, with the second argument as the
            // impervious share and the first as its unconnected part.
            Assert.Equal(74u, cn);
            // Condition 1 lowers CN 80 to 63, while condition 2 leaves it unchanged.
            Assert.Equal(63u, calc.AdjustCurveNumber(80, 1));
            Assert.Equal(80u, calc.AdjustCurveNumber(80, 2));

            // Shares 1/4 of CN 82 (80 with 20 % impervious, 40 % of it unconnected) and 3/4 of
            // CN 70: 20.5 + 52.5 = 73.
            var pairs = new List<KeyValuePair<AeccHydroProperties, double>>
            {
                new KeyValuePair<AeccHydroProperties, double>(new AeccHydroProperties(2, 80, 0, 0, AeccHydroProperties.eHydrologicalSoilGroups.kB, 0.2, 0.4), 1),
                new KeyValuePair<AeccHydroProperties, double>(new AeccHydroProperties(2, 70, 0, 0, AeccHydroProperties.eHydrologicalSoilGroups.kC, 0, 0), 3),
            };
            var runoff = In(0);
            Assert.True(calc.RunoffByWtCurveNumber_AssumedInitial(In(4), pairs, ref runoff, ref emsg));
            double s = 1000.0 / 73 - 10, q = 4 - 0.2 * s;
            // With S ≈ 3.699 and 0.2·S ≈ 0.740, 4 in of rain gives 3.260² / 6.959 ≈ 1.527 in.
            Assert.Equal(q * q / (q + s), runoff.CurValue, 9);
        }

        [Fact]
        public void TravelTimes_AndTimeOfConcentration()
        {
            var sheet = new List<AeccSheetFlowData> { new AeccSheetFlowData(Ft(100), 0.15, In(3.5), Ratio(0.01)) };
            var shallow = new List<AeccShallowConcentratedFlowData> { new AeccShallowConcentratedFlowData(Ft(1000), AeccShallowConcentratedFlowData.eSurfaceType.kPaved, Ratio(0.01)) };
            var channel = new List<AeccChannelFlowData> { new AeccChannelFlowData(Ft(1000), 0.03, Ratio(0.001), new DoubleValue(10, eUnits.kSqFeet), Ft(10)) };
            // Here n·L = 0.15·100 = 15, with 3.5 in of 2-year rain and slope 0.01, so tSheet ≈
            // 0.0611 / 0.2965 ≈ 0.206 h.
            double tSheet = 0.007 * Math.Pow(15, 0.8) / (Math.Sqrt(3.5) * Math.Pow(0.01, 0.4));
            // Paved velocity is 20.3282·√0.01 = 2.03282 ft/s, so 1000 ft takes about 0.137 h.
            double tShallow = 1000 / (3600 * 20.3282 * 0.1);
            // Flow area 10 over perimeter 10 gives a hydraulic radius of 1, leaving 1.49·√0.001 /
            // 0.03 ≈ 1.571 ft/s.
            double vChannel = 1.49 * Math.Sqrt(0.001) / 0.03;

            var t = new DoubleValue(0, eUnits.kHours);
            Assert.True(calc.TravelTime_SheetFlow(sheet, ref t, ref emsg));
            Assert.Equal(tSheet, t.CurValue, 9);
            Assert.True(calc.TravelTime_ShallowConcentratedFlow(shallow, ref t, ref emsg));
            // The same t receives each result, and every call replaces the value rather than
            // adding to it.
            Assert.Equal(tShallow, t.CurValue, 9);
            var v = new DoubleValue(0, eUnits.kFeetPerSecond);
            Assert.True(calc.Velocity_ShallowConcentratedFlow(shallow, ref v, ref emsg));
            Assert.Equal(2.03282, v.CurValue, 9);
            Assert.True(calc.Velocity_ChannelFlow(channel, ref v, ref emsg));
            Assert.Equal(vChannel, v.CurValue, 9);
            Assert.True(calc.TravelTime_ChannelFlow(channel, ref t, ref emsg));
            Assert.Equal(1000 / (3600 * vChannel), t.CurValue, 9);

            Assert.True(calc.TimeOfConcentration(sheet, shallow, channel, ref t, ref emsg));
            // The total is 0.206 + 0.137 + 0.177 ≈ 0.520 h.
            Assert.Equal(tSheet + tShallow + 1000 / (3600 * vChannel), t.CurValue, 9);
            Assert.Equal("", emsg);
        }

        [Fact]
        public void PeakDischarge_ByRationalMethod()
        {
            var q = new DoubleValue(0, eUnits.kCubicFeetPerSecond);
            // 10 acres given in square feet.
            Assert.True(calc.PeakDischargeByRational(0.5, new DoubleValue(2, eUnits.kInchesPerHour), new DoubleValue(435600, eUnits.kSqFeet), ref q, ref emsg));
            // 0.5 · 2 in/h · 10 ac = 10 cfs.
            Assert.Equal(10, q.CurValue, 9);
        }

        [Fact]
        public void IdfData_FromHydro35DepthsAndFittedCurve()
        {
            var idf = new AeccIDFData();
            // The expected values below take 0.5, 1.0 and 1.8 in as the 2-year 5, 15 and 60 minute
            // depths, and 1.9 in as the 100-year 15-minute depth.
            Assert.True(idf.CalculateDataFromHydro35Data(In(0.5), In(1.0), In(1.8), In(0.9), In(1.9), In(3.6)));

            // 5-year 15-minute depth 0.278 * 1.9 + 0.674 * 1.0, as an hourly intensity.
            var rain = In(0);
            Assert.True(idf.GetRainfall(5, 15, ref rain));
            // The depth is 1.2022 in over a quarter hour, so the intensity is about 4.809 in/h.
            Assert.Equal((0.278 * 1.9 + 0.674) * 4, rain.CurValue, 9);
            // 2-year 10-minute depth 0.59 * 1.0 + 0.41 * 0.5, as an hourly intensity.
            Assert.True(idf.GetRainfall(2, 10, ref rain));
            // The depth is 0.795 in over a sixth of an hour, so the intensity is 4.77 in/h.
            Assert.Equal((0.59 + 0.41 * 0.5) * 6, rain.CurValue, 9);

            double b, d, e;
            // Coefficients are not available until CalculateCoefficients has run.
            Assert.False(idf.GetB(2, out b));
            Assert.True(idf.CalculateCoefficients());
            Assert.True(idf.GetB(2, out b));
            Assert.True(idf.GetD(2, out d));
            Assert.True(idf.GetE(2, out e));
            // The fitted I = B (t + D)^-E passes through the 30 and 60 minute intensities.
            Assert.Equal(1.8, b * Math.Pow(60 + d, -e), 9);
            // The 30-minute depth is 1.392 in, which is 2.784 in/h.
            Assert.Equal((0.49 * 1.8 + 0.51 * 1.0) * 2, b * Math.Pow(30 + d, -e), 9);
            Assert.Contains("Frequency = 100 yr:\nCoefficients: B = ", idf.ToString());
        }

        [Fact]
        public void InvalidInputs_FailWithMessagePerParameter()
        {
            var runoff = In(7);
            // Each failing call adds its own line to emsg in call order; CN 30 is rejected here.
            Assert.False(calc.RunoffByCurveNumber_AssumedInitial(In(5), 30, ref runoff, 2, ref emsg));
            Assert.False(calc.RunoffBySCS(In(-1), 2, 0.4, ref runoff, ref emsg));
            uint cn = 0;
            Assert.False(calc.CompositeCNFromUnconnectedImperviousArea(0.4, 0.5, 70, ref cn, ref emsg));
            // On this failure cn is still written, set to the pervious 70.
            Assert.Equal(70u, cn);
            var q = new DoubleValue(0, eUnits.kCubicFeetPerSecond);
            Assert.False(calc.PeakDischargeByRational(1.5, In(2), In(1), ref q, ref emsg));
            Assert.Equal("Invalid input for curve number\nInvalid input for rainfall\n"
                + "Invalid input for percent impervious area\nInvalid input for runoff coefficient\n", emsg);

            // Rain below the initial abstraction gives no runoff and no message.
            emsg = "";
            // 0.3 in is below the 0.4 in abstraction, so the call succeeds with zero runoff.
            Assert.True(calc.RunoffBySCS(In(0.3), 2, 0.4, ref runoff, ref emsg));
            Assert.Equal(0, runoff.CurValue);
            Assert.Equal("", emsg);
        }

        [Fact]
        public void Units_ConvertWithinKindOnly()
        {
            // A runoff asked for in hours cannot be given.
            var runoff = new DoubleValue(0, eUnits.kHours);
            Assert.False(calc.RunoffBySCS(In(3), 2, 0.4, ref runoff, ref emsg));
            double acres = 0;
            Assert.True(new DoubleValue(87120, eUnits.kSqFeet).As(eUnits.kAcres, ref acres));
            // 87120 ft² / 43560 ft² per acre = 2.
            Assert.Equal(2, acres);
        }

        [Fact]
        public void TimeOfConcentration_LeavesOutFailingFlowType_AndSkipsZeroLengthSegments()
        {
            var sheet = new List<AeccSheetFlowData> { new AeccSheetFlowData(Ft(100), 0.15, In(3.5), Ratio(-0.01)) };
            var shallow = new List<AeccShallowConcentratedFlowData>
            {
                new AeccShallowConcentratedFlowData(Ft(0), AeccShallowConcentratedFlowData.eSurfaceType.kWoodland, Ratio(0.04)),
                new AeccShallowConcentratedFlowData(Ft(360), AeccShallowConcentratedFlowData.eSurfaceType.kWoodland, Ratio(0.04)),
            };
            var t = new DoubleValue(0, eUnits.kHours);
            // The call fails on the bad sheet slope but still writes the time of the other flow
            // types, and only the slope message is added.
            Assert.False(calc.TimeOfConcentration(sheet, shallow, new List<AeccChannelFlowData>(), ref t, ref emsg));
            // Woodland: 5 * 0.2 = 1 ft/s over 360 ft.
            Assert.Equal(0.1, t.CurValue, 9);
            Assert.Equal("Invalid input for slope\n", emsg);

            // A channel of one zero-length segment has no velocity.
            var v = new DoubleValue(0, eUnits.kFeetPerSecond);
            Assert.True(calc.Velocity_ChannelFlow(new List<AeccChannelFlowData> { new AeccChannelFlowData(Ft(0), 0.03, Ratio(0.001), new DoubleValue(10, eUnits.kSqFeet), Ft(10)) }, ref v, ref emsg));
            // The call succeeds and reports 0 instead of failing.
            Assert.Equal(0, v.CurValue);
        }
    }
}

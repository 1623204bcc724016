/*
 * Stores rainfall depths keyed first by return frequency and then by duration, fills a full table
 * from six given values, and fits per-frequency coefficients B, D and E of the form I = B(t +
 * D)^(-E). CalculateDataFromHydro35Data writes the six inputs with SetRainfall and interpolates
 * the other frequencies and the short durations from them through GetRainfall. It then rescales
 * each of the 30 frequency-duration entries it handles by 60 over its duration.
 * CalculateCoefficients reads that table, fits each frequency, and sets the flag that GetB, GetD,
 * GetE and ToString check before reporting coefficients, so it must run after the table is
 * complete. Steps are checked with Trace.Assert and reported through bool results.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    public class AeccIDFData
    {
        #region Class Fields

        /// <summary>
        /// Outer key is frequency and inner key is duration; SetRainfall creates each inner
        /// dictionary the first time its frequency is written.
        /// </summary>
        private Dictionary<double, Dictionary<double, DoubleValue>> m_RainfallData;
        /// <summary>
        /// True only after a fully successful CalculateCoefficients; the coefficient getters refuse
        /// to answer while it is false.
        /// </summary>
        private bool m_bCoefficientsCalculated;
        /// <summary>
        /// Coefficients by frequency: m_Bs holds B, m_Ds holds the shift D added to duration, and
        /// m_Es holds the exponent E.
        /// </summary>
        private Dictionary<double, double> m_Bs;
        private Dictionary<double, double> m_Ds;
        private Dictionary<double, double> m_Es;

        #endregion

        #region Constructors

        public AeccIDFData()
        {
            m_RainfallData = new Dictionary<double, Dictionary<double, DoubleValue>>();
            m_bCoefficientsCalculated = false;
            m_Bs = new Dictionary<double, double>();
            m_Ds = new Dictionary<double, double>();
            m_Es = new Dictionary<double, double>();
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// The six arguments are depths for frequencies 2 and 100 at durations 5, 15 and 60.
        /// Returns true only when every interpolated and short-duration entry was stored.
        /// </summary>
        public bool CalculateDataFromHydro35Data(DoubleValue Rainfall_2_5,
                                                 DoubleValue Rainfall_2_15,
                                                 DoubleValue Rainfall_2_60,
                                                 DoubleValue Rainfall_100_5,
                                                 DoubleValue Rainfall_100_15,
                                                 DoubleValue Rainfall_100_60)
        {
            bool bRetVal = false;

            // 0. Insert into m_RainfallData the given data
            bool bSetRain = SetRainfall(2.0, 5.0, Rainfall_2_5);
            bool bSetRain2 = SetRainfall(2.0, 15.0, Rainfall_2_15);
            bool bSetRain3 = SetRainfall(2.0, 60.0, Rainfall_2_60);
            bool bSetRain4 = SetRainfall(100.0, 5.0, Rainfall_100_5);
            bool bSetRain5 = SetRainfall(100.0, 15.0, Rainfall_100_15);
            bool bSetRain6 = SetRainfall(100.0, 60.0, Rainfall_100_60);

            Trace.Assert(bSetRain == true && bSetRain2 == true && bSetRain3 == true &&
                bSetRain4 == true && bSetRain5 == true && bSetRain6 == true);

            // If any of the six stores fails, nothing else is derived and the result stays false.
            if (bSetRain == true && bSetRain2 == true && bSetRain3 == true &&
                bSetRain4 == true && bSetRain5 == true && bSetRain6 == true)
            {
                // 1. Fill in the other data
                ushort n = 0, n2 = 0;
                // n counts each frequency/duration case matched by a switch, and n2 counts each
                // derived value stored; the final check needs them equal. This first pass covers
                // the four intermediate frequencies at the three given durations, 12 entries.
                List<double> l_Frequencies = new List<double>();
                l_Frequencies.Add(5.0);
                l_Frequencies.Add(10.0);
                l_Frequencies.Add(25.0);

                l_Frequencies.Add(50.0);
                List<double> l_Durations = new List<double>();
                l_Durations.Add(5.0);
                l_Durations.Add(15.0);
                l_Durations.Add(60.0);

                // That is 4 freqs and 3 durations.

                foreach (double d in l_Durations)
                {
                    double dDur = (double)d;

                    Trace.Assert(dDur > 0.0);

                    if (dDur > 0.0)
                    {
                        // Get Rainfall for 100-year and duration dDur
                        DoubleValue rain100 = new DoubleValue();
                        bool b1 = GetRainfall(100.0, dDur, ref rain100);

                        Trace.Assert(b1 == true);

                        if (b1 == true)
                        {
                            // Get 2-year Rainfall for duration dDur
                            DoubleValue rain2 = new DoubleValue();
                            bool b2 = GetRainfall(2.0, dDur, ref rain2);

                            Trace.Assert(b2 == true);

                            if (b2 == true)
                            {
                                foreach (double f in l_Frequencies)
                                {
                                    double dF = (double)f;

                                    Trace.Assert(dF > 0.0);

                                    if (dF > 0.0)
                                    {
                                        // Do Interpolation from 100-year to 2-year rainfall
                                        double dIFac = 0.0;
                                        double dPFac = 0.0;

                                        // Each frequency blends the 100- and 2-year depths with
                                        // its own pair of weights. For example, frequency 5 with
                                        // rain100 = 3.0 and rain2 = 1.0 gives 0.278 × 3.0 + 0.674
                                        // × 1.0 = 1.508. A frequency outside the four cases leaves
                                        // dIFac at 0 and is skipped.
                                        switch ((int)dF)
                                        {
                                            case 5:
                                                n++;
                                                dIFac = 0.278;
                                                dPFac = 0.674;
                                                break;

                                            case 10:
                                                n++;
                                                dIFac = 0.449;
                                                dPFac = 0.496;
                                                break;

                                            case 25:
                                                n++;
                                                dIFac = 0.669;
                                                dPFac = 0.293;
                                                break;

                                            case 50:
                                                n++;
                                                dIFac = 0.835;
                                                dPFac = 0.146;
                                                break;

                                            default:
                                                break;
                                        }

                                        Trace.Assert(dIFac > 0.0);

                                        if (dIFac > 0.0)
                                        {
                                            // The blended value takes the units of the 100-year
                                            // value.
                                            DoubleValue rain = new DoubleValue(dIFac * rain100.CurValue + dPFac * rain2.CurValue, rain100.Units);

                                            bool b3 = SetRainfall(dF, dDur, rain);

                                            Trace.Assert(b3 == true);

                                            if (b3 == true)
                                                n2++;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // OK, now we do the frequency loop thing for the short durations
                l_Frequencies.Add(2.0);
                // Adding 2 and 100 here lets the short-duration pass cover all six frequencies,
                // including the given ones, which adds 12 more entries.
                l_Frequencies.Add(100.0);

                List<double> l_ShortDurs = new List<double>();
                l_ShortDurs.Add(10.0);
                l_ShortDurs.Add(30.0);

                foreach (double f in l_Frequencies)
                {
                    double dF = (double)f;

                    Trace.Assert(dF > 0.0);

                    if (dF > 0.0)
                    {
                        foreach (double dur in l_ShortDurs)
                        {
                            double dRDur = (double)dur;
                            double dRP1 = 0.0, dRDur1 = 0.0, dRP2 = 0.0, dRDur2 = 0.0;

                            // Duration 10 is blended from the 15 and 5 entries, and duration 30
                            // from the 60 and 15 entries, of the same frequency. For example, a 15
                            // value of 1.0 and a 5 value of 0.5 give 0.59 × 1.0 + 0.41 × 0.5 =
                            // 0.795. These reads rely on the first pass having filled frequencies
                            // 5 to 50.
                            switch ((int)dRDur)
                            {
                                case 10:
                                    n++;
                                    dRP1 = 0.59;
                                    dRDur1 = 15.0;
                                    dRP2 = 0.41;
                                    dRDur2 = 5.0;
                                    break;

                                case 30:
                                    n++;
                                    dRP1 = 0.49;
                                    dRDur1 = 60.0;
                                    dRP2 = 0.51;
                                    dRDur2 = 15.0;
                                    break;

                                default:
                                    break;
                            }

                            if (dRDur > 0.0)
                            {
                                // Get 15-minute(60-minute) data for frequency dF
                                DoubleValue rain1 = new DoubleValue();
                                bool b1 = GetRainfall(dF, dRDur1, ref rain1);

                                Trace.Assert(b1 == true);

                                if (b1 == true)
                                {
                                    // Get 5-minute(15-minute) data for frequency dF
                                    DoubleValue rain2 = new DoubleValue();
                                    bool b2 = GetRainfall(dF, dRDur2, ref rain2);

                                    Trace.Assert(b2 == true);

                                    if (b2 == true)
                                    {
                                        // The result keeps the units of the longer-duration value,
                                        // rain1.
                                        DoubleValue rain3 = new DoubleValue(dRP1 * rain1.CurValue + dRP2 * rain2.CurValue, rain1.Units);

                                        bool b3 = SetRainfall(dF, dRDur, rain3);

                                        Trace.Assert(b3 == true);

                                        if (b3 == true)
                                            n2++;
                                    }
                                }
                            }
                        }
                    }
                }

                // Right-o, now compute them thar intensities
                l_Durations.Add(10.0);
                // The duration list now holds 5, 15, 60, 10 and 30, so the next pass touches 6 × 5
                // = 30 entries. It must come after both fills, because they read the unscaled
                // depths.
                l_Durations.Add(30.0);

                foreach (double dFreq in l_Frequencies)
                {
                    double dFReq = (double)dFreq;

                    Trace.Assert(dFReq > 0.0);

                    if (dFReq > 0.0)
                    {
                        foreach (double dDur2 in l_Durations)
                        {
                            double dDDur2 = (double)dDur2;

                            Trace.Assert(dDDur2 > 0.0);
                            if (dDDur2 > 0.0)
                            {
                                DoubleValue newRain = new DoubleValue();
                                bool bGetRain = GetRainfall(dFReq, dDDur2, ref newRain);

                                Trace.Assert(bGetRain == true);

                                if (bGetRain == true)
                                {
                                    // Multiplies each depth by 60 over its duration: a 15 entry is
                                    // multiplied by 4, a 5 entry by 12, and a 60 entry stays as
                                    // is. The scaled value is written back under the same key, and
                                    // that store is not counted in n2.
                                    newRain.CurValue = newRain.CurValue * (60.0 / dDDur2);

                                    SetRainfall(dFReq, dDDur2, newRain);
                                                                        
                                }
                            }

                        }
                    }
                }
                   
                // Check our work

                Trace.Assert(n > 0 && n2 == n);

                // With both passes complete, n and n2 are both 24. Any failed store leaves n2
                // short and the method returns false, though entries already written stay in the
                // table.
                if (n > 0 && n2 == n)
                {
                    bRetVal = true;
                }
            }

            return bRetVal;
        }

        /// <summary>
        /// Fits B, D and E for each frequency in the table from three of its durations. The flag is
        /// cleared first so the getters refuse during the fit, and it is set again only if every
        /// frequency succeeds and there is at least one.
        /// </summary>
        public bool CalculateCoefficients()
        {
            bool bRetVal = false;

            m_bCoefficientsCalculated = false;

            ushort n = 0, n2 = 0;

            foreach (KeyValuePair<double, Dictionary<double, DoubleValue>> pair in m_RainfallData)
            {
                double dFreq = pair.Key;

                Trace.Assert(dFreq > 0.0);

                if (dFreq > 0.0)
                {
                    double dDur1 = 0.0, dDur2 = 0.0, dDur3 = 0.0;
                    // Get the sorted list of durations,

                    Dictionary<double, DoubleValue> l_DurationData = pair.Value;
                    // Sorting by duration lets the first and last keys be taken as the shortest
                    // and longest.
                    SortedDictionary<double, DoubleValue> sortedDurData =
                        new SortedDictionary<double, DoubleValue>(l_DurationData);

                    // We want the shortest, the longest and one near the middle.
                    int nPairs = sortedDurData.Count - 1;
                    int nInd = 0;

                    foreach (KeyValuePair<double, DoubleValue> p in sortedDurData)
                    {
                        if (nInd == 0)
                        {
                            dDur1 = p.Key;
                        }
                        else if (nInd == nPairs)
                        {
                            dDur3 = p.Key;
                        }

                        nInd++;
                    }

                    bool bDur2Found = false;
                    // Picks the first duration at or above half the span from shortest to longest,
                    // falling back to the second-to-last. For example, durations 5, 10, 15, 30 and
                    // 60 give dHalf = 27.5 and dDur2 = 30.
                    double dHalf = (dDur3 - dDur1) / 2.0;
                    int nPairs2 = nPairs - 1;
                    nInd = 0;

                    foreach (KeyValuePair<double, DoubleValue> p2 in sortedDurData)
                    {
                        if (!bDur2Found)
                        {
                            if (p2.Key >= dHalf)
                            {
                                dDur2 = p2.Key;
                                break;
                            }
                            else if (nInd == nPairs2)
                            {
                                dDur2 = p2.Key;
                                break;
                            }
                            else
                            {
                                nInd++;
                            }
                        }
                    }

                    // n counts frequencies tried, and n2 counts those fitted.
                    n++;

                    DoubleValue small = new DoubleValue();
                    bool bGet1 = GetRainfall(dFreq, dDur1, ref small);

                    DoubleValue med = new DoubleValue();
                    bool bGet2 = GetRainfall(dFreq, dDur2, ref med);

                    DoubleValue large = new DoubleValue();
                    bool bGet3 = GetRainfall(dFreq, dDur3, ref large);

                    Trace.Assert(bGet1 == true && bGet2 == true && bGet3 == true);

                    if (bGet1 == true && bGet2 == true && bGet3 == true)
                    {
                        // Convert all these durations to their respective intensities in inches/hr
                        double dDur1Val = 0.0;
                        // Values are read in inches through DoubleValue.As before their logs are
                        // taken.
                        small.As(eUnits.kInches, ref dDur1Val);

                        double dDur2Val = 0.0;
                        med.As(eUnits.kInches, ref dDur2Val);

                        double dDur3Val = 0.0;
                        large.As(eUnits.kInches, ref dDur3Val);

                        // Set up equation by taking log of each side
                        //    I1 = b(d+d1)^(-e)
                        //    I2 = b(d+d2)^(-e)
                        //    I3 = b(d+d3)^(-e)

                        double dLog1 = System.Math.Log(dDur1Val);
                        double dLog2 = System.Math.Log(dDur2Val);
                        double dLog3 = System.Math.Log(dDur3Val);

                        double dLD1 = 0.0, dLD2 = 0.0, dLD3 = 0.0, d1D2 = 0.0, d2D3 = 0.0;

                        double decayRt = 0.0;
                        double delta = 0.0;

                        double d = 0.1;
                        bool bFound = false;

                        // Tries offsets d from 0.1 upward in steps of 0.1. It stops at the first d
                        // where the log-log slope over the first two durations, d1D2, is no less
                        // than the slope over the last two, d2D3; that d becomes D and d2D3
                        // becomes E. The search gives up before 1001.
                        while (bFound != true && d < 1001.0)
                        {
                            dLD1 = System.Math.Log((double)dDur1 + d);
                            dLD2 = System.Math.Log((double)dDur2 + d);
                            dLD3 = System.Math.Log((double)dDur3 + d);

                            d1D2 = (dLog1 - dLog2) / (dLD2 - dLD1);
                            d2D3 = (dLog2 - dLog3) / (dLD3 - dLD2);

                            if (d1D2 >= d2D3)
                            {
                                // Take the decay rate between mid-length and longest record
                                decayRt = d2D3;
                                delta = d;

                                bFound = true;
                            }

                            d += 0.1;
                        }

                        // From logarithmic transformation above:
                        //   dLog3 = -decayRt * dLD3 + b 
                        // Solving for b:
                        //   b = dLog3 + decayRt * dLD3

                        double b = decayRt * dLD3 + dLog3;

                        double dB = System.Math.Exp(b);

                        // Stored by frequency, replacing any earlier fit for that key.
                        m_Bs[dFreq] = dB;
                        m_Ds[dFreq] = delta;
                        m_Es[dFreq] = decayRt;

                        n2++;
                    }
                }
            }

            Trace.Assert(n > 0 && n2 == n);

            if (n > 0 && n2 == n)
            {
                bRetVal = true;
                m_bCoefficientsCalculated = true;
            }

            return bRetVal;
        }

        /// <summary>
        /// Hands back the stored inner dictionary itself rather than a copy, since Dictionary is a
        /// reference type, so changes made through it change the table. DurationData is null when
        /// the frequency is absent.
        /// </summary>
        public bool GetDurationData(double Frequency, out Dictionary<double, DoubleValue> DurationData)
        {
            bool bRetVal = false;

            if (m_RainfallData.TryGetValue(Frequency, out DurationData) == true)
            {
                bRetVal = true;
            }

            return bRetVal;
        }

        /// <summary>
        /// Sets Rainfall.CurValue to 0 first. On a hit, the caller's variable is replaced by the
        /// stored value; on a miss it is left zeroed and the method returns false. Frequency and
        /// duration must match the stored double keys exactly.
        /// </summary>
        public bool GetRainfall(double Frequency, double Duration, ref DoubleValue Rainfall)
        {
            bool bRetVal = false;

            Rainfall.CurValue = 0.0;

            Dictionary<double, DoubleValue> l_DurationData = new Dictionary<double, DoubleValue>();
            if (m_RainfallData.TryGetValue(Frequency, out l_DurationData) == true)
            {
                // Something already exists for that frequency, but for the duration????

                DoubleValue l_Rainfall;
                if (l_DurationData.TryGetValue(Duration, out l_Rainfall) == true)
                {
                    Rainfall = l_Rainfall;
                    bRetVal = true;
                }
            }

            return bRetVal;
        }

        /// <summary>
        /// Adds the frequency's inner dictionary when it is missing, then adds or overwrites the
        /// duration entry. Returns true whenever that inner dictionary is non-null.
        /// </summary>
        public bool SetRainfall(double Frequency, double Duration, DoubleValue Rainfall)
        {
            bool bRetVal = false;

            // Look for Frequency first and then overwrite or add new duration data

            Dictionary<double, DoubleValue> l_DurationData = null;
            if (m_RainfallData.ContainsKey(Frequency) == true)
            {
                // Something already exists for that frequency
                m_RainfallData.TryGetValue(Frequency, out l_DurationData);
            }
            else
            {
                // Nothing exists for that frequency, add it in
                l_DurationData = new Dictionary<double, DoubleValue>();

                m_RainfallData.Add(Frequency, l_DurationData);
            }

            Trace.Assert(l_DurationData != null, "DurationData is null!");
            if (l_DurationData != null)
            {
                if (l_DurationData.ContainsKey(Duration) == true)
                {
                    // Overwrite the duration data
                    l_DurationData[Duration] = Rainfall;
                        
                    bRetVal = true;
                }
                else
                {
                    l_DurationData.Add(Duration, Rainfall);

                    bRetVal = true;
                }
            }

            return bRetVal;
        }

        /// <summary>
        /// The setter swaps the whole table but leaves the flag and coefficient maps untouched.
        /// Coefficients read afterwards still belong to the old table until CalculateCoefficients
        /// runs again.
        /// </summary>
        public Dictionary<double, Dictionary<double, DoubleValue>> RainfallData
        {
            get
            {
                return m_RainfallData;
            }
            set
            {
                m_RainfallData = value;
            }
        }

        public bool CoefficientsCalculated
        {
            get
            {
                return this.m_bCoefficientsCalculated;
            }
        }

        /// <summary>
        /// Returns false with 0.0, asserting, when coefficients are not calculated or the frequency
        /// has no fit. GetD and GetE follow the same steps on their own maps.
        /// </summary>
        public bool GetB(double Frequency, out double CoefficientB)
        {
            bool bRetVal = false;
            CoefficientB = 0.0;

            Trace.Assert(m_bCoefficientsCalculated == true);

            if (m_bCoefficientsCalculated == true)
            {
                Trace.Assert(m_Bs.ContainsKey(Frequency) == true);
    
                if (m_Bs.ContainsKey(Frequency) == true)
                {
                    double dB = 0.0;
                    bool bGot = m_Bs.TryGetValue(Frequency, out dB);

                    Trace.Assert(bGot == true);

                    if (bGot == true)
                    {
                        CoefficientB = dB;
                        bRetVal = true;
                    }
                }
            }
            return bRetVal;
        }

        public bool GetD(double Frequency, out double CoefficientD)
        {
            bool bRetVal = false;
            CoefficientD = 0.0;

            Trace.Assert(m_bCoefficientsCalculated == true);

            if (m_bCoefficientsCalculated == true)
            {
                Trace.Assert(m_Ds.ContainsKey(Frequency) == true);
    
                if (m_Ds.ContainsKey(Frequency) == true)
                {
                    double dD = 0.0;
                    bool bGot = m_Ds.TryGetValue(Frequency, out dD);

                    Trace.Assert(bGot == true);

                    if (bGot == true)
                    {
                        CoefficientD = dD;
                        bRetVal = true;
                    }
                }
            }
            return bRetVal;
        }

        public bool GetE(double Frequency, out double CoefficientE)
        {
            bool bRetVal = false;
            CoefficientE = 0.0;

            Trace.Assert(m_bCoefficientsCalculated == true);

            if (m_bCoefficientsCalculated == true)
            {
                Trace.Assert(m_Es.ContainsKey(Frequency) == true);
    
                if (m_Es.ContainsKey(Frequency) == true)
                {
                    double dE = 0.0;
                    bool bGot = m_Es.TryGetValue(Frequency, out dE);

                    Trace.Assert(bGot == true);

                    if (bGot == true)
                    {
                        CoefficientE = dE;
                        bRetVal = true;
                    }
                }
            }
            return bRetVal;
        }
        #endregion

        #region Public Overrides

        /// <summary>
        /// Dictionary does not override Equals, so this is true only when both objects hold the
        /// very same table instance; equal contents in separate tables compare unequal.
        /// Coefficients are not compared.
        /// </summary>
        public override bool Equals(object obj)
        {
            AeccIDFData AIDFD = (AeccIDFData)obj;

            if (m_RainfallData.Equals(AIDFD.RainfallData))
                return true;

            return false;
        }

        public override int GetHashCode()
        {
            return m_RainfallData.GetHashCode();
        }

        /// <summary>
        /// Lists each frequency with its B, D and E, or the not-calculated text, followed by a
        /// tab-indented line per duration. Labels come from string constants on the
        /// AeccHydroCalcsCS class, and the order follows dictionary enumeration rather than sorted
        /// values.
        /// </summary>
        public override string ToString()
        {
            string retVal;

            retVal = Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_IDF_DATA;
            retVal += ":\n";

            double dB = 0.0;
            double dD = 0.0;
            double dE = 0.0;
            bool b = false;
            bool c = false;
            bool d = false;

            foreach(KeyValuePair<double, Dictionary<double, DoubleValue>> p in m_RainfallData)
            {
                // Add frequency
                retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FREQUENCY;
                retVal += " = ";
                retVal += p.Key.ToString();
                retVal += " ";
                retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_YR;
                retVal += ":\n";

                // Add coefficients
                retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_COEFFICIENTS;
                retVal += ": ";

                // After a successful calculation, a frequency that has no fit, such as one added
                // later, asserts inside the getters and then falls to the not-calculated text.
                if (m_bCoefficientsCalculated == true)
                {
                    b = GetB(p.Key, out dB);
                    c = GetD(p.Key, out dD);
                    d = GetE(p.Key, out dE);

                    Trace.Assert(b == true && c == true && d == true);

                    if (b == true && c == true && d == true)
                    {
                        retVal += "B = ";
                        retVal += dB.ToString();
                        retVal += "; D = ";
                        retVal += dD.ToString();
                        retVal += "; E = ";
                        retVal += dE.ToString();
                        retVal += "\n";
                    }
                    else
                    {
                        retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_NOT_CALCULATED;
                        retVal += "\n";
                    }
                }
                else
                {
                    retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_NOT_CALCULATED;
                    retVal += "\n";
                }
                
                // Duration and rainfall data
                foreach (KeyValuePair<double, DoubleValue> p2 in p.Value)
                {
                    retVal += "\t";
                    retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_DURATION;
                    retVal += " = ";
                    retVal += p2.Key.ToString();
                    retVal += " ";
                    retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_HR;
                    retVal += "; ";
                    retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RAINFALL;

                    retVal += " = ";
                    retVal += p2.Value.ToString();
                    retVal += " ";
                    retVal += Autodesk.SOLLETRO.AeccHydroCalcsCS.AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_IN;
                    retVal += "\n";
                }
            }

            return retVal;
        }
        #endregion
    }
}

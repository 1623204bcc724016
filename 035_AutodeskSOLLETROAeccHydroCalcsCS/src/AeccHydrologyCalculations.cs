/*
 * Computes stormwater hydrology results: SCS curve number runoff depth, curve numbers adjusted for
 * antecedent wetness or blended with impervious area, sheet, shallow concentrated and channel flow
 * travel times summed into a time of concentration, and rational method peak discharge. Each
 * calculation validates its inputs, works internally in feet, inches, hours and acres, and
 * converts its answer into the unit already set on the caller's ref DoubleValue. A failure returns
 * false and appends one line per bad input to the shared Emsg string. Weighted runoff chains
 * wetness adjustment, composite curve number and the SCS step; the only state is a wetness table
 * filled on first use.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// The wetness table is the only instance state, so one instance can serve repeated
    /// calculations; AdjustCurveNumber fills the table on its first call and reuses it afterwards.
    /// </summary>
    public class AeccHydrologyCalculations
    {
        // mutable states
        SortedDictionary<uint, AeccAntecedentWetnessConditionAdjustment> m_mapWetnessConditionAdjustments;

        /// <summary>
        /// Starts with an empty adjustment table; AdjustCurveNumber populates it lazily, so
        /// constructing an instance does no table work.
        /// </summary>
        public AeccHydrologyCalculations()
        {
            m_mapWetnessConditionAdjustments = new SortedDictionary<uint, AeccAntecedentWetnessConditionAdjustment>();
        }

        /// <summary>
        /// SCS runoff calculation
        /// </summary>
        /// <param name="Rainfall">IN: rainfall depth</param>
        /// <param name="MaxRetention">IN: S (maximum retention)</param>
        /// <param name="InitialAbstraction">IN: Ia (initial abstraction)</param>
        /// <param name="Runoff">OUT: runoff depth</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if successful</returns>
        public bool RunoffBySCS(DoubleValue Rainfall, double MaxRetention, 
                double InitialAbstraction, ref DoubleValue Runoff, ref string Emsg)
        {
            // Starts as failure; only a computed runoff, or rainfall not exceeding the initial
            // abstraction, sets it to true.
            bool rtnCode = false;
            // Reset first so every failing path leaves Runoff at 0 in the caller's units rather
            // than at a value from an earlier call.
            Runoff.CurValue = 0.0;
            
            // Validate argument
            if (Rainfall.CurValue >= 0.0)
            {
                // Convert Rainfall to inches
                double rainfallinches = 0.0;
                // Rainfall may arrive in any length unit, but the formula needs inches, and a
                // failed conversion is reported as invalid rainfall. MaxRetention and
                // InitialAbstraction are plain doubles combined directly with this inch value, so
                // callers must already supply them in inches.
                if (Rainfall.As(eUnits.kInches, ref rainfallinches))
                {
                    // Validate argument
                    if (InitialAbstraction >= 0.0)
                    {
                        // Validate argument
                        if (MaxRetention >= 0.0)
                        {
                            // Calculate Runoff
                            double q = rainfallinches - InitialAbstraction;
                            
                            // Q will be 0 if rainfall is smaller than initial abstraction
                            if (q > 0)
                            {
                                // Q = (P - Ia)^2 / (P - Ia + S). Example: P = 3 in, Ia = 0.4 and S
                                // = 2 give q = 2.6 and 6.76 / 4.6 = 1.47 in. With S = 0 the result
                                // equals q, so all rain beyond the abstraction runs off.
                                double runoffInches = Math.Pow(q, 2) / (q + MaxRetention);
                                // Wraps the inch result so it can be converted into whatever unit
                                // the caller set on Runoff.
                                DoubleValue rainfaliDoubleValue = new DoubleValue(runoffInches, eUnits.kInches);
                                
                                double runoffdouble = runoffInches;
                                // If the conversion to Runoff.Units fails, Runoff keeps the 0 set
                                // above and the method returns false without adding a message.
                                if (rainfaliDoubleValue.As(Runoff.Units, ref runoffdouble))
                                {
                                    Runoff.CurValue = runoffdouble;
                                    // Success here needs both a positive q and a working
                                    // conversion into the caller's unit.
                                    rtnCode = true;
                                }
                            }   
                            else
                            {
                                // Rainfall at or below the initial abstraction is a valid case:
                                // zero runoff and success.
                                rtnCode = true;
                            }
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_MAXiMUM_RETENTION;
                            Emsg += MsgInvalidOutputFor(strParamName);
                        }
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_INITIAL_ABSTRACTION;
                        Emsg += MsgInvalidOutputFor(strParamName);
                    }
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RAINFALL;
                    Emsg += MsgInvalidOutputFor(strParamName);
                }
            }
            else
            {
                // Report error
                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RAINFALL;
                // A negative rainfall value is rejected before any unit conversion is attempted.
                Emsg += MsgInvalidOutputFor(strParamName);
            }

            // The checks are nested, so at most one message is appended per call, naming the first
            // invalid input in the order rainfall, initial abstraction, maximum retention.
            return rtnCode;
        }

        /// <summary>
        /// SCS runoff calculation with assumed initial abstraction
        /// </summary>
        /// <param name="Rainfall">IN: rainfall depth</param>
        /// <param name="MaxRetention">IN: S (maximum retention)</param>
        /// <param name="Runoff">OUT: runoff depth</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if successful</returns>
        public bool RunoffBySCS_AssumedInitial(DoubleValue Rainfall, double MaxRetention,
                ref DoubleValue Runoff, ref string Emsg)
        {
            // Initial abstraction is taken as 20 percent of retention, so S = 2.5 in gives Ia =
            // 0.5 in. A negative S gives a negative Ia, which RunoffBySCS rejects as an invalid
            // initial abstraction before it looks at S itself.
            double Ia = 0.2 * MaxRetention;
            
            // Shares RunoffBySCS's validation and Emsg, so errors read the same as in a direct
            // call.
            return RunoffBySCS(Rainfall, MaxRetention, Ia, ref Runoff, ref Emsg);
        }

        /// <summary>
        /// Run calculation by Curve Number. Antecedent wetness condition adjusts the curve number;
        /// initial abstraction is assumed to be 0.2 of the maximum retention.
        /// </summary>
        /// <param name="Rainfall">IN: rainfall depth</param>
        /// <param name="CurveNumber">IN: curve number</param>
        /// <param name="Runoff">OUT: runoff depth</param>
        /// <param name="AntecedentWetnessCondition">IN: antecendent wetness condition</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if successful</returns>
        public bool RunoffByCurveNumber_AssumedInitial(DoubleValue Rainfall, uint CurveNumber,
                ref DoubleValue Runoff, uint AntecedentWetnessCondition, ref string Emsg)
        {
            // The 40 to 100 range is checked on the unadjusted CN; the wetness condition is passed
            // on unchecked, and values other than 1 or 3 leave the CN as is. Retention is S = 1000
            // / CN - 10 in inches: CN 80 gives S = 2.5 and Ia = 0.5, and 3 in of rain then yields
            // 2.5^2 / 5 = 1.25 in of runoff.
            bool rtnCode = false;

            // Validate argument
            if (CurveNumber >= 40 && CurveNumber <= 100)
            {
                // Adjust curve number for the antecedent wetness condition
                uint adjustedCN = AdjustCurveNumber(CurveNumber, AntecedentWetnessCondition);

                // Calc maximum retention
                double MaxRetention = 1000.0 / adjustedCN - 10.0;

                // Use SCS method to calc runoff
                rtnCode = RunoffBySCS_AssumedInitial(Rainfall, MaxRetention, ref Runoff, ref Emsg);
            }
            else
            {
                // Report error
                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_CURVE_NUMBER;
                // Runoff is not touched on this path, so it keeps whatever value the caller passed
                // in.
                Emsg += MsgInvalidOutputFor(strParamName);
            }

            // CN 100 gives S = 0 and Ia = 0, so runoff equals rainfall. Condition 1 can lower the
            // CN well below 40: CN 40 becomes 22, and S = 1000 / 22 - 10 = 35.45 in.
            return rtnCode;
        }

        /// <summary>
        /// Maps a condition 2 curve number to its condition 1 or 3 value through a 20-row table
        /// keyed by CN / 5. The CN is rounded down to a multiple of 5 only for the lookup: CN 72
        /// falls in row 14, whose condition 2 value is 70, and returns 51 for condition 1, 85 for
        /// condition 3, and 72 unchanged for any other condition. CNs below 5 find no row and are
        /// returned as given.
        /// </summary>
        public uint AdjustCurveNumber(uint Condition2CurveNumber, uint AntecedentWetnessCondition)
        {
            // Default result when no row matches or the condition is neither 1 nor 3.
            uint adjustedCN = Condition2CurveNumber;

            // Build the adjustment table once, keyed by curve number / 5
            if (m_mapWetnessConditionAdjustments.Count != 20)
            {
                // The table is built only while it does not hold 20 rows. After the first call all
                // 20 rows exist, so later calls go straight to the lookup. Row i stores the
                // condition 2 value 5 * i beside its condition 1 and 3 values.
                for (uint tableIndex = 1; tableIndex <= 20; tableIndex++)
                {
                    uint condition1 = 0;
                    uint condition2 = 5 * tableIndex;
                    uint condition3 = 0;

                    // Condition 1 values sit below the row's 5 * i value and condition 3 values
                    // above it. Both rise with the row and meet at 100 in row 20.
                    switch (tableIndex)
                    {
                        case 1: condition1 = 2; condition3 = 13; break;
                        case 2: condition1 = 4; condition3 = 22; break;
                        case 3: condition1 = 6; condition3 = 30; break;
                        case 4: condition1 = 9; condition3 = 37; break;
                        case 5: condition1 = 12; condition3 = 43; break;
                        case 6: condition1 = 15; condition3 = 50; break;
                        case 7: condition1 = 18; condition3 = 55; break;
                        case 8: condition1 = 22; condition3 = 60; break;
                        case 9: condition1 = 26; condition3 = 65; break;
                        case 10: condition1 = 31; condition3 = 70; break;
                        case 11: condition1 = 35; condition3 = 74; break;
                        case 12: condition1 = 40; condition3 = 78; break;
                        case 13: condition1 = 45; condition3 = 82; break;
                        case 14: condition1 = 51; condition3 = 85; break;
                        case 15: condition1 = 56; condition3 = 88; break;
                        case 16: condition1 = 63; condition3 = 91; break;
                        case 17: condition1 = 70; condition3 = 94; break;
                        case 18: condition1 = 78; condition3 = 96; break;
                        case 19: condition1 = 87; condition3 = 98; break;
                        case 20: condition1 = 100; condition3 = 100; break;
                    }

                    if (condition1 > 0)
                    {
                        AeccAntecedentWetnessConditionAdjustment adjustment = new AeccAntecedentWetnessConditionAdjustment(condition1, condition2, condition3);
                        // All 20 rows are added under the keys 1 to 20, matching the CN / 5 index
                        // used in the lookup below.
                        m_mapWetnessConditionAdjustments.Add(tableIndex, adjustment);
                    }
                }
            }

            // Lookup for adjusted curvenumber
            uint cnIndex = Condition2CurveNumber / 5;
            AeccAntecedentWetnessConditionAdjustment wetnessConditionAdj = null;
            // CN 100 looks up key 20, and CN 40 uses key 8, whose condition 1 and 3 values are 22
            // and 60.
            if (m_mapWetnessConditionAdjustments.TryGetValue(cnIndex, out wetnessConditionAdj))
            {
                // The row's value replaces the CN outright rather than being interpolated, so CN
                // 70 and CN 74 both become 85 under condition 3.
                switch (AntecedentWetnessCondition)
                {
                    case 1:
                        {
                            adjustedCN = wetnessConditionAdj.Condition1;
                            break;
                        }

                    // Any other condition keeps the condition 2 curve number
                    case 3:
                        {
                            adjustedCN = wetnessConditionAdj.Condition3;
                            break;
                        }
                }
            }

            return adjustedCN;
        }

        /// <summary>
        /// Calculate the composite curve number for runoff from connected impervious area
        /// </summary>
        /// <param name="PercentImperviousArea">IN: percent impervious area</param>
        /// <param name="PerviousAreaCurveNumber">IN: pervious area curve number</param>
        /// <param name="CompositeCurveNumber">OUT: composite curve number</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if all parameters are valid</returns>
        public bool CompositeCNFromConnectedImperviousArea(double PercentImperviousArea, 
                uint PerviousAreaCurveNumber, ref uint CompositeCurveNumber, ref string Emsg)
        {
            // The impervious share is a fraction from 0 to 1, not a percent: 30 percent is passed
            // as 0.3. A share of 0 returns the pervious CN, and a share of 1 returns 98.
            bool rtnCode = false;
            // Preloaded with the pervious CN, so a failed validation leaves the output equal to
            // the input curve number.
            CompositeCurveNumber = PerviousAreaCurveNumber;

            // Validate argument
            if (PercentImperviousArea >= 0 && PercentImperviousArea <= 1)
            {
                // Valid argument
                if (PerviousAreaCurveNumber >= 40 && PerviousAreaCurveNumber <= 100)
                {
                    // The composite curve number is cut to a whole number, not rounded. For
                    // example, a fraction of 0.3 on CN 80 gives 80 + 0.3 * 18 = 85.4, which becomes
                    // 85.
                    CompositeCurveNumber = (uint)(PerviousAreaCurveNumber + PercentImperviousArea * (98.0 - PerviousAreaCurveNumber));
                    rtnCode = true;
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_CURVE_NUMBER;
                    Emsg += MsgInvalidOutputFor(strParamName);
                }
            }
            else
            {
                // Report error
                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_PERCENT_IMPERVIOUS_AREA;
                // The impervious fraction is checked first, so an out-of-range fraction is the
                // only message even when the curve number is also bad.
                Emsg += MsgInvalidOutputFor(strParamName);
            }

            return rtnCode;
        }

        /// <summary>
        /// Builds one message line from the shared invalid-input text, a space, the parameter label
        /// and a newline. Callers append it to Emsg, so several failures accumulate one per line.
        /// </summary>
        public string MsgInvalidOutputFor(string Parameter)
        {
            string message = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_INVALID_INPUT_FOR;
            message += " ";
            message += Parameter;
            message += "\n";
            return message;
        }

        /// <summary>
        /// Calculate the unconnected impervious area factor. This is an intermediate result
        /// used to calculate composite curve number from unconnected impervious area.
        /// </summary>
        /// <param name="UnconnectedImperviousAreaPercent">IN: percent unconnected impervious area</param>
        /// <param name="ImperviousAreaPercent">IN: percent impervious area</param>
        /// <param name="UnconnectedImperviousAreaFactor">OUT: unconnected impervious area factor</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if successful</returns>
        public bool UnconnectedImperviousAreaFactor(double UnconnectedImperviousAreaPercent, 
                double ImperviousAreaPercent, ref double UnconnectedImperviousAreaFactor,
                ref string Emsg)
        {
            // Both inputs are fractions. The unconnected share must lie within 0 to 1, and the
            // total impervious fraction must be at most 0.30; no lower bound is checked on the
            // latter. On failure the output parameter is not written.
            bool rtnCode = false;

            // Validate argument
            if (UnconnectedImperviousAreaPercent <= 1 && UnconnectedImperviousAreaPercent >= 0)
            {
                // Valid argument
                if (ImperviousAreaPercent <= 0.30)
                {
                    // Scaled to percent because the weighting bands below are expressed in
                    // percent.
                    double percentimperviousoverall = ImperviousAreaPercent * 100;
                    double uiareapc = UnconnectedImperviousAreaPercent * 100;
                    
                    double d1 = 0;

                    // The weight d1 falls linearly across three bands that join at their edges:
                    // 100 at 0 percent unconnected, 70 at 50, 60 at 75 and 45 at 100. For any
                    // accepted input, d1 therefore lies between 45 and 100.
                    if (uiareapc >= 0 && uiareapc < 50)
                    {
                        d1 = 70 + 0.6 * (50 - uiareapc);
                    }
                    else if (uiareapc >= 50 && uiareapc < 75)
                    {
                        // Example: 60 percent unconnected gives 60 + 0.4 * 15 = 66.
                        d1 = 60 + 0.4 * (75 - uiareapc);
                    }
                    else if (uiareapc >= 75 && uiareapc <= 100)
                    {
                        d1 = 45 + 0.6 * (100 - uiareapc);
                    }

                    if (d1 > 0)
                    {
                        // Factor = d1 / 30 * impervious percent. Continuing the example with 20
                        // percent impervious: 66 / 30 * 20 = 44. At 30 percent impervious with no
                        // unconnected area, the factor reaches 100.
                        UnconnectedImperviousAreaFactor = ((d1 / 30) * percentimperviousoverall);
                        rtnCode = true;
                    }
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_PERCENT_IMPERVIOUS_AREA;
                    // An impervious fraction above 0.30 lands here; the unconnected share has
                    // already been accepted.
                    Emsg += MsgInvalidOutputFor(strParamName);
                }
            }
            else
            {
                // Report error
                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_UNCONNECTED_IMPERVIOUS_AREA;
                Emsg += MsgInvalidOutputFor(strParamName);
            }

            return rtnCode;
        }

        /// <summary>
        /// Calculate the composite curve number for runoff from unconnected impervious area
        /// </summary>
        /// <param name="UnconnectedImperviousAreaPercent">IN: percent unconnected impervious area</param>
        /// <param name="ImperviousAreaPercent">IN: percent impervious area</param>
        /// <param name="PerviousAreaCurveNumber">IN: pervious area curve number</param>
        /// <param name="CompositeCurveNumber">OUT: composite curve number</param>
        /// <param name="Emsg">OUT: error message</param>
        /// <returns>true if successful</returns>
        public bool CompositeCNFromUnconnectedImperviousArea(double UnconnectedImperviousAreaPercent,
                double ImperviousAreaPercent, uint PerviousAreaCurveNumber,
                ref uint CompositeCurveNumber, ref string Emsg)
        {
            // Fails whenever the factor step fails or the CN is outside 40 to 99. In both cases
            // CompositeCurveNumber stays equal to the pervious CN.
            bool rtnCode = false;
            CompositeCurveNumber = PerviousAreaCurveNumber;

            // Get unconnected impervious area factor first
            double unconnectedImperviousAreaFactor = 0;

            // The factor call appends its own message on failure, so this method adds nothing
            // further in that case.
            if (UnconnectedImperviousAreaFactor(UnconnectedImperviousAreaPercent, ImperviousAreaPercent, ref unconnectedImperviousAreaFactor, ref Emsg))
                {
                // Linear interpolation
                double d0 = 0, d1 = 0;
                
                // Each band pairs a base CN d1 with a value d0. The CN rises by (d0 - d1) / 100
                // per unit of factor, so at a factor of 100 a CN equal to the band base becomes
                // d0.
                if (PerviousAreaCurveNumber >= 40 && PerviousAreaCurveNumber < 43)
                {
                    d0 = 58;
                    d1 = 40;
                }
                else if (PerviousAreaCurveNumber >= 43 && PerviousAreaCurveNumber < 48)
                {
                    d0 = 60.5;
                    d1 = 45;
                }
                else if (PerviousAreaCurveNumber >= 48 && PerviousAreaCurveNumber < 53)
                {
                    d0 = 64;
                    d1 = 50;
                }
                else if (PerviousAreaCurveNumber >= 53 && PerviousAreaCurveNumber < 58)
                {
                    d0 = 68;
                    d1 = 55;
                }
                else if (PerviousAreaCurveNumber >= 58 && PerviousAreaCurveNumber < 63)
                {
                    d0 = 71;
                    d1 = 60;
                }
                else if (PerviousAreaCurveNumber >= 63 && PerviousAreaCurveNumber < 68)
                {
                    d0 = 74.5;
                    d1 = 65;
                }
                else if (PerviousAreaCurveNumber >= 68 && PerviousAreaCurveNumber < 73)
                {
                    // Example: CN 72 falls in the 68 to 72 band, so d0 = 78 and d1 = 70.
                    d0 = 78;
                    d1 = 70;
                }
                else if (PerviousAreaCurveNumber >= 73 && PerviousAreaCurveNumber < 78)
                {
                    d0 = 82;
                    d1 = 75;
                }
                else if (PerviousAreaCurveNumber >= 78 && PerviousAreaCurveNumber < 83)
                {
                    d0 = 85.5;
                    d1 = 80;
                }
                else if (PerviousAreaCurveNumber >= 83 && PerviousAreaCurveNumber < 88)
                {
                    d0 = 89;
                    d1 = 85;
                }
                else if (PerviousAreaCurveNumber >= 88 && PerviousAreaCurveNumber < 93)
                {
                    d0 = 92;
                    d1 = 90;
                }
                else if (PerviousAreaCurveNumber >= 93 && PerviousAreaCurveNumber < 100)
                {
                    // The top band spans 93 to 99 with d0 equal to d1, so the spread is zero and
                    // the CN passes through unchanged. CN 100 is in no band and is reported as
                    // invalid.
                    d0 = 100;
                    d1 = 100;
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_CURVE_NUMBER;
                    // d0 stays 0 here, which the test below uses to skip the calculation and
                    // return false.
                    Emsg += MsgInvalidOutputFor(strParamName);
                }

                if (d0 > 0)
                {
                    // Spread per unit of factor: (78 - 70) / 100 = 0.08 in the CN 72 example.
                    double d2 = (d0 - d1) / 100;
                    // Composite = CN + spread * factor, cut to a whole number: 72 + 0.08 * 44 =
                    // 75.52 becomes 75.
                    CompositeCurveNumber = (uint)((d2 * unconnectedImperviousAreaFactor) + PerviousAreaCurveNumber);
                    rtnCode = true;
                }
            }
            
            return rtnCode;
        }

        /// <summary>
        /// Run calculation by weighted Curve Number. Antecedent wetness condition adjusts the curve number;
        /// initial abstraction is assumed to be 0.2 of the maximum retention.
        /// </summary>
        /// <param name="Rainfall">IN: rainfall depth</param>
        /// <param name="Runoff">OUT: runoff depth</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful</returns>
        public bool RunoffByWtCurveNumber_AssumedInitial(DoubleValue Rainfall, List<KeyValuePair<AeccHydroProperties, double>> PropertyAreaPairs, ref DoubleValue Runoff, ref string Emsg)
        {
            // Each entry pairs hydrologic properties with an area. The method weights each entry's
            // composite CN by its share of the total area, then runs the SCS step on the weighted
            // CN. An empty list leaves this false, with no message and Runoff at 0.
            bool rtnCode = false;
            Runoff.CurValue = 0;

            // Total area for all properties
            double totalArea = 0.0;
            // Summed over every entry before any validation. A non-positive area later stops the
            // method, so a weighted result reaches the SCS step only when every area is positive,
            // and the weights then sum to 1.
            foreach (KeyValuePair<AeccHydroProperties, double> entry in PropertyAreaPairs)
            {
                totalArea += entry.Value;
            }

            // Running area-weighted CN, kept as a double so fractional shares are not lost.
            double iCurrentCN = 0;

            foreach (KeyValuePair<AeccHydroProperties, double> entry in PropertyAreaPairs)
            {
                AeccHydroProperties hydroProps = entry.Key;

                uint curveNumber = hydroProps.CurveNumber;
                // The wetness condition is cast to an unsigned integer and must then be 1, 2 or 3
                // to pass the check below.
                uint AntecedentWetnessCondition = ((uint)(hydroProps.AntecedentWetnessConditions));
                double percentUnconnectedImperviousArea = hydroProps.UnconnectedImperviousAreaPercent;
                double percentImperviousArea = hydroProps.ImperviousAreaPercent;

                // Validate curve number
                if (curveNumber >= 40)
                {
                    // Only a lower CN bound is checked here. An adjusted CN of 100 or more is
                    // rejected later by the composite step, which accepts only 40 to 99.
                    if (AntecedentWetnessCondition >= 1 && AntecedentWetnessCondition <= 3)
                    {
                        // Adjust curve number
                        uint adjustedCN = AdjustCurveNumber(curveNumber, AntecedentWetnessCondition);

                        // Area
                        double area = entry.Value;
                        // A zero or negative area stops the whole calculation rather than skipping
                        // the entry.
                        if (area > 0)
                        {
                            // With valid impervious fractions, condition 1 can still push a CN
                            // below 40: CN 55 falls in row 11 and becomes 35, which the composite
                            // step rejects as an invalid curve number, failing the whole call.
                            uint compositeCN = 0;
                            // Get composite CN
                            if (CompositeCNFromUnconnectedImperviousArea(percentUnconnectedImperviousArea, percentImperviousArea, adjustedCN, ref compositeCN, ref Emsg))
                            {
                                // Weighted average
                                double weightedCN = area / totalArea * compositeCN;
                                // Each entry's share is added without being cut to a whole number.
                                // With shares of 37.6 and 39.7, the sum is 77.3.
                                iCurrentCN += weightedCN;

                                // Success is set per entry, so the flag ends true only if the loop
                                // finishes without a break and at least one entry was processed.
                                rtnCode = true;
                            }
                            else
                            {
                                rtnCode = false;
                                break;
                            }
                        }
                        else
                        {
                            // Report error 
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_AREA;
                            Emsg += MsgInvalidOutputFor(strParamName);
                            rtnCode = false;
                            break;
                        }
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_ANTECEDENT_WETNESS;
                        // A wetness condition outside 1 to 3 stops the loop. Shares summed for
                        // earlier entries are discarded because the flag is false.
                        Emsg += MsgInvalidOutputFor(strParamName);
                        rtnCode = false;
                        break;
                    }
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_CURVE_NUMBER;
                    // A CN below 40 is reported before its wetness condition or area is checked.
                    Emsg += MsgInvalidOutputFor(strParamName);
                    rtnCode = false;
                    break;
                }
            }

            // Runs only if every entry produced a composite CN; a break or an empty list skips the
            // SCS step.
            if (rtnCode == true)
            {
                // S comes from the weighted CN: 77.3 gives 1000 / 77.3 - 10 = 2.94 in, and the SCS
                // step then uses Ia = 0.59 in.
                double MaxRetention = 1000.0 / iCurrentCN - 10.0;
                // Passes the caller's Emsg on, so a rainfall error is appended after any messages
                // gathered above.
                rtnCode = RunoffBySCS_AssumedInitial(Rainfall, MaxRetention, ref Runoff, ref Emsg);
            }

            return rtnCode;
        }

        /// <summary>
        /// Calculate the time of concentration for sheet flow
        /// </summary>
        /// <param name="SheetFlowDatas">IN: a collection of sheet flow data</param>
        /// <param name="TravelTime">OUT: the travel time</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful; otherwise false</returns>
        public bool TravelTime_SheetFlow(List<AeccSheetFlowData> SheetFlowDatas, ref DoubleValue TravelTime, ref string Emsg)
        {
            // Sums sheet flow travel time over the segments in hours and rewrites TravelTime after
            // each valid segment. On a later failure, TravelTime still holds the total up to that
            // point while the method returns false.
            bool rtnCode = false;
            TravelTime.CurValue = 0;
            
            // Valid SheetFlowDatas
            if (SheetFlowDatas.Count > 0)
            {
                // Flow length
                double flowLengthInFeet = 0;

                // 2 yr 24 hr rainfall
                double rainfallInInches = 0;

                // Slope
                double slope = 0;

                // Total travel time
                double travelTimeInHr = 0.0;

                // Loop through the list
                foreach (AeccSheetFlowData sf in SheetFlowDatas)
                {
                    // Flag indicating validation
                    bool valid = false;

                    // Valid flow length
                    if (sf.FlowLength.CurValue > 0)
                    {
                        // Validation order is length, Manning's n in (0, 1], rainfall, then slope.
                        // The first failing check appends its message, and the loop then stops.
                        sf.FlowLength.As(eUnits.kFeet, ref flowLengthInFeet);

                        // Valid mannings n
                        if (sf.ManningsN > 0 && sf.ManningsN <= 1)
                        {
                            // Valid rain fall 2 yr 24 hr
                            if (sf.Rainfall2Yr24Hr.CurValue > 0)
                            {
                                sf.Rainfall2Yr24Hr.As(eUnits.kInches, ref rainfallInInches);

                                // Valid slope
                                if (sf.Slope.CurValue > 0)
                                {
                                    sf.Slope.As(eUnits.kUnitsPerUnit, ref slope);
                                    // Slope is converted to a dimensionless rise over run before
                                    // entering the formula.
                                    valid = true;
                                }
                                else
                                {
                                    // Report error
                                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SLOPE;
                                    Emsg += MsgInvalidOutputFor(strParamName);
                                    rtnCode = false;
                                }
                            }
                            else
                            {
                                // Report error
                                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RAINFALL;
                                Emsg += MsgInvalidOutputFor(strParamName);
                                rtnCode = false;
                            }
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_MANNINGS_COEFFICIENT;
                            Emsg += MsgInvalidOutputFor(strParamName);
                            rtnCode = false;
                        }
                    }
                    else if (sf.FlowLength.CurValue == 0)
                    {
                        // Ignore
                        rtnCode = true;
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FLOW_LENGTH;
                        Emsg += MsgInvalidOutputFor(strParamName);
                        rtnCode = false;
                    }

                    // All validation passes
                    if (valid)
                    {
                        // Calculate
                        double estimateSF = (0.007 * (Math.Pow((sf.ManningsN * flowLengthInFeet), 0.8)));
                        // Sheet flow travel time in hours is 0.007 (n L)^0.8 / (P2^0.5 s^0.4),
                        // with L in feet and P2 in inches. Example: n = 0.24, L = 100, P2 = 3.6
                        // and s = 0.01 give 0.007 * 24^0.8 = 0.089 over 1.897 * 0.158 = 0.301,
                        // about 0.30 hr.
                        double d2 = (Math.Pow(rainfallInInches, 0.5) * Math.Pow(slope, 0.4));
                        // Accumulates so several segments add up; each segment's time depends only
                        // on its own data.
                        travelTimeInHr += (estimateSF / d2);

                        // Convert unit
                        DoubleValue dV1 = new DoubleValue(travelTimeInHr, eUnits.kHours);
                        double d3 = 0;
                        // The running hour total is converted into TravelTime.Units, and the
                        // conversion result becomes the flag for this segment.
                        rtnCode = dV1.As(TravelTime.Units, ref d3);
                        TravelTime.CurValue = d3;
                    }
                    else if (!rtnCode)
                    {
                        // Leaves on the first invalid segment. Zero-length segments set the flag
                        // true and are skipped without adding time.
                        break;
                    }
                }
            }
            // Invalid or empty SheetFlowDatas
            else
            {
                // An empty list is a success with zero travel time, so a path without sheet flow
                // still counts as success in TimeOfConcentration.
                rtnCode = true;
            }

            return rtnCode;
        }

        /// <summary>
        /// Calculate the time of concentration for shallow concentrated flow
        /// </summary>
        /// <param name="ShallowConcentratedFlowDatas">IN: a collection of shallow concentrated flow data</param>
        /// <param name="TravelTime">OUT: the travel time</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful</returns>
        public bool TravelTime_ShallowConcentratedFlow(List<AeccShallowConcentratedFlowData> ShallowConcentratedFlowDatas, ref DoubleValue TravelTime, ref string Emsg)
        {
            // Uses the same running-total pattern as sheet flow, but velocity comes from the
            // surface type and slope rather than from Manning's n and rainfall.
            bool rtnCode = false;
            TravelTime.CurValue = 0;

            // Valid ShallowConcentratedFlowDatas
            if (ShallowConcentratedFlowDatas.Count > 0)
            {
                // Flow length
                double flowLengthInFeet = 0;

                // Slope
                double slope = 0;

                // Total travel time
                double travelTimeInHr = 0.0;

                // Loop through the list
                foreach (AeccShallowConcentratedFlowData sf in ShallowConcentratedFlowDatas)
                {
                    // Flag indicating validation
                    bool valid = false;

                    // Valid flow length
                    if (sf.FlowLength.CurValue > 0)
                    {
                        sf.FlowLength.As(eUnits.kFeet, ref flowLengthInFeet);

                        // Valid slope
                        if (sf.Slope.CurValue > 0)
                        {
                            sf.Slope.As(eUnits.kUnitsPerUnit, ref slope);
                            valid = true;
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SLOPE;
                            Emsg += MsgInvalidOutputFor(strParamName);
                            rtnCode = false;
                        }
                    }
                    else if (sf.FlowLength.CurValue == 0)
                    {
                        // Ignore
                        rtnCode = true;
                    }
                    else
                    {
                        // Error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FLOW_LENGTH;
                        Emsg += MsgInvalidOutputFor(strParamName);
                        rtnCode = false;
                    }

                    // All validation passes
                    if (valid)
                    {
                        // Velocity
                        double Cv = 0;
                        // Cv is looked up per segment from its surface type; an unrecognised type
                        // returns false and leaves Cv unchanged.
                        rtnCode = GetCoefficientOfVelocity(sf.SurfaceType, ref Cv);
                        
                        if (rtnCode)
                        {
                            // Velocity in ft/s is Cv times the square root of slope, and time in
                            // hours is length / (3600 * v). Paved at s = 0.01 gives 20.3282 * 0.1
                            // = 2.03 ft/s, so 1000 ft takes 1000 / 7318 = 0.137 hr.
                            double v = (Cv * Math.Pow(slope, 0.5));
                            
                            // Calculate
                            travelTimeInHr += (flowLengthInFeet / (3600 * v));

                            // Convert unit
                            DoubleValue d1 = new DoubleValue(travelTimeInHr, eUnits.kHours);
                            double d2 = 0;
                            // Converted after each segment, so TravelTime always shows the total
                            // up to the latest valid segment.
                            rtnCode = d1.As(TravelTime.Units, ref d2);
                            TravelTime.CurValue = d2;
                        }
                            // Failed to get coefficient of velocity
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SURFACE_TYPE;
                            // Only the validation failures above end the loop; a surface type
                            // failure is reported, and the loop moves on to the next segment.
                            Emsg += MsgInvalidOutputFor(strParamName);
                        }
                    }
                    else if (!rtnCode)
                    {
                        break;
                    }
                }
            }
            // Invalid or empty ShallowConcentratedFlowDatas
            else
            {
                // An empty list is a success with zero time.
                rtnCode = true;
            }

            return rtnCode;
        }

        /// <summary>
        /// Calculate velocity for shallow concentrated flow
        /// </summary>
        /// <param name="ShallowConcentratedFlowDatas">IN: a collection of shallow concentrated flow data</param>
        /// <param name="Velocity">OUT: velocity</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful</returns>
        public bool Velocity_ShallowConcentratedFlow(List<AeccShallowConcentratedFlowData> ShallowConcentratedFlowDatas, ref DoubleValue Velocity, ref string Emsg)
        {
            // Unlike the travel time methods, each valid segment overwrites Velocity. The result
            // is the velocity of the last segment processed, not a total or an average.
            bool rtnCode = false;
            Velocity.CurValue = 0;
            
            // Valid ShallowConcentratedFlowDatas
            if (ShallowConcentratedFlowDatas.Count > 0)
            {
                // Flow length
                double flowLengthInFeet = 0;

                // Slope
                double slope = 0;

                // Loop through the list
                foreach (AeccShallowConcentratedFlowData sf in ShallowConcentratedFlowDatas)
                {
                    // Flag indicating validation
                    bool valid = false;
                    
                    // Valid flow length
                    if (sf.FlowLength.CurValue > 0)
                    {
                        sf.FlowLength.As(eUnits.kFeet, ref flowLengthInFeet);

                        // Valid slope
                        if (sf.Slope.CurValue > 0)
                        {
                            sf.Slope.As(eUnits.kUnitsPerUnit, ref slope);
                            valid = true;
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SLOPE;
                            Emsg += MsgInvalidOutputFor(strParamName);
                        }
                    }
                    else if (sf.FlowLength.CurValue == 0)
                    {
                        // Ignore
                        valid = true;
                    }
                    else
                    {
                        // Error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FLOW_LENGTH;
                        Emsg += MsgInvalidOutputFor(strParamName);
                    }

                    // Any segment that fails length or slope validation ends the loop with false
                    // in the else branch below.
                    if(valid)
                    {
                        // Velocity
                        double Cv = 0;
                        rtnCode = GetCoefficientOfVelocity(sf.SurfaceType, ref Cv);

                        if (rtnCode)
                        {
                            // Velocity in ft/s from Cv and slope: unpaved at s = 0.04 gives
                            // 16.1345 * 0.2 = 3.23 ft/s.
                            double v = (Cv * Math.Pow(slope, 0.5));

                            // Convert unit
                            DoubleValue d1 = new DoubleValue(v, eUnits.kFeetPerSecond);
                            double d2 = 0;
                            // Converted from feet per second into the caller's Velocity unit; a
                            // failed conversion makes the flag false for this segment.
                            rtnCode = d1.As(Velocity.Units, ref d2);
                            Velocity.CurValue = d2;
                        }
                            // Failed to get coefficient of velocity
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SURFACE_TYPE;
                            Emsg += MsgInvalidOutputFor(strParamName);
                        }
                    }
                    else
                    {
                        rtnCode = false;
                        break;
                    }
                }
            }
            // Invalid or empty ShallowConcentratedFlowDatas
            else
            {
                // An empty list is a success with zero velocity.
                rtnCode = true;
            }

            return rtnCode;
        }

        /// <summary>
        /// Calculate the time of concentration for channel flow
        /// </summary>
        /// <param name="ChannelFlowDatas">IN: a collection of channel flow data</param>
        /// <param name="TravelTime">OUT: the travel time</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful</returns>
        public bool TravelTime_ChannelFlow(List<AeccChannelFlowData> ChannelFlowDatas, ref DoubleValue TravelTime, ref string Emsg)
        {
            // Accumulates channel travel time using velocity from Manning's equation in US
            // customary units, where 1.49 is the unit constant. Length, area and wetted perimeter
            // are converted to feet and square feet first.
            bool rtnCode = false;
            TravelTime.CurValue = 0;

            // Valid ChannelFlowDatas
            if (ChannelFlowDatas.Count > 0)
            {
                // Flow length
                double flowLengthInFeet = 0;
                
                // Slope
                double slope = 0;

                // Area
                double areaInSquarFeet = 0;
                
                // Wetted perimeter
                double wettedPerimeterInFeet = 0;

                // Travel time
                double travelTimeInHr = 0.0;
                
                // Loop through the list
                foreach (AeccChannelFlowData cf in ChannelFlowDatas)
                {
                    // Flag indicating validation
                    bool valid = false;

                    // Valid flow length
                    if (cf.FlowLength.CurValue > 0)
                    {
                        // Validation order is length, slope, Manning's n, area, then wetted
                        // perimeter; unlike sheet flow, n here has only a lower bound.
                        cf.FlowLength.As(eUnits.kFeet, ref flowLengthInFeet);
                        
                        // Valid slope
                        if (cf.Slope.CurValue > 0)
                        {
                            cf.Slope.As(eUnits.kUnitsPerUnit, ref slope);

                            // Valid mannings n
                            if (cf.ManningsN > 0)
                            {
                                // Valid area
                                if (cf.Area.CurValue > 0)
                                {
                                    cf.Area.As(eUnits.kSqFeet, ref areaInSquarFeet);

                                    // Valid wetted perimeter
                                    if (cf.WetPerimeter.CurValue > 0)
                                    {
                                        cf.WetPerimeter.As(eUnits.kFeet, ref wettedPerimeterInFeet);
                                        valid = true;
                                    }
                                    else
                                    {
                                        // Report error
                                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_WETTED_PERIMETER;
                                        Emsg += MsgInvalidOutputFor(strParamName);
                                        rtnCode = false;
                                    }
                                }
                                else
                                {
                                    // Report error
                                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_AREA;
                                    Emsg += MsgInvalidOutputFor(strParamName);
                                    rtnCode = false;
                                }
                            }
                            else
                            {
                                // Report error
                                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_MANNINGS_COEFFICIENT;
                                Emsg += MsgInvalidOutputFor(strParamName);
                                rtnCode = false;
                            }
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SLOPE;
                            Emsg += MsgInvalidOutputFor(strParamName);
                            rtnCode = false;
                        }
                    }
                    else if (cf.FlowLength.CurValue == 0)
                    {
                        // Ignore
                        rtnCode = true;
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FLOW_LENGTH;
                        Emsg += MsgInvalidOutputFor(strParamName);
                        rtnCode = false;
                    }

                    if(valid)
                    {
                        // Calculate
                        double r = (areaInSquarFeet / wettedPerimeterInFeet);
                        // Hydraulic radius R = area / wetted perimeter, then v = 1.49 R^(2/3)
                        // s^0.5 / n. Example: A = 10 sq ft and P = 8 ft give R = 1.25; with s =
                        // 0.005 and n = 0.03, v = 1.49 * 1.160 * 0.0707 / 0.03 = 4.07 ft/s.
                        double v = ((1.49 * Math.Pow(r, (2.0 / 3.0)) * Math.Pow(slope, 0.5)) / cf.ManningsN);

                        // Validation makes every factor positive, so v is positive for accepted
                        // input. Travel time is length / (3600 * v) hours: 2000 ft at 4.07 ft/s
                        // takes 0.136 hr.
                        if (v > 0)
                        {
                            travelTimeInHr += (flowLengthInFeet / (3600 * v));

                            // Convert unit
                            DoubleValue dV1 = new DoubleValue(travelTimeInHr, eUnits.kHours);
                            double d = 0;
                            rtnCode = dV1.As(TravelTime.Units, ref d);
                            TravelTime.CurValue = d;
                        }

                        rtnCode = true;
                    }
                    else if (!rtnCode)
                    {
                        // Leaves on the first invalid segment; zero-length segments set the flag
                        // true and add no time.
                        break;
                    }
                }
            }
            // Invalid or empty ChannelFlowDatas
            else
            {
                // An empty list is a success with zero travel time.
                rtnCode = true;
            }
            
            return rtnCode;
        }

        /// <summary>
        /// Calculate velocity for channel flow
        /// </summary>
        /// <param name="ChannelFlowDatas">IN: a collection of channel flow data</param>
        /// <param name="Velocity">OUT: velocity</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful; otherwise false</returns>
        public bool Velocity_ChannelFlow(List<AeccChannelFlowData> ChannelFlowDatas, ref DoubleValue Velocity, ref string Emsg)
        {
            // As with shallow flow velocity, each valid segment overwrites Velocity, so the last
            // valid segment decides the result. Any invalid segment sets false and stops the loop,
            // leaving the velocity from earlier segments in place.
            bool rtnCode = false;
            Velocity.CurValue = 0;
            
            // Valid ChannelFlowDatas
            if (ChannelFlowDatas.Count > 0)
            {
                // Flow length
                double flowLengthInFeet = 0;

                // Slope
                double slope = 0;

                // Area
                double areaInSquarFeet = 0;

                // Wetted perimeter
                double wettedPerimeterInFeet = 0;

                // Velocity
                double velocityInFeetPerSec = 0;

                // Loop through the list
                foreach (AeccChannelFlowData cf in ChannelFlowDatas)
                {
                    // Flag indicating validation
                    bool valid = false;

                    // Valid flow length
                    if (cf.FlowLength.CurValue > 0)
                    {
                        cf.FlowLength.As(eUnits.kFeet, ref flowLengthInFeet);

                        // Valid slope
                        if (cf.Slope.CurValue > 0)
                        {
                            cf.Slope.As(eUnits.kUnitsPerUnit, ref slope);

                            // Valid mannings n
                            if (cf.ManningsN > 0)
                            {
                                // Valid area
                                if (cf.Area.CurValue > 0)
                                {
                                    cf.Area.As(eUnits.kSqFeet, ref areaInSquarFeet);

                                    // Valid wetted perimeter
                                    if (cf.WetPerimeter.CurValue > 0)
                                    {
                                        cf.WetPerimeter.As(eUnits.kFeet, ref wettedPerimeterInFeet);
                                        valid = true;
                                    }
                                    else
                                    {
                                        // Report error
                                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_WETTED_PERIMETER;
                                        Emsg += MsgInvalidOutputFor(strParamName);
                                    }
                                }
                                else
                                {
                                    // Report error
                                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_AREA;
                                    Emsg += MsgInvalidOutputFor(strParamName);
                                }
                            }
                            else
                            {
                                // Report error
                                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_MANNINGS_COEFFICIENT;
                                Emsg += MsgInvalidOutputFor(strParamName);
                            }
                        }
                        else
                        {
                            // Report error
                            string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_SLOPE;
                            Emsg += MsgInvalidOutputFor(strParamName);
                        }
                    }
                    else if (cf.FlowLength.CurValue == 0)
                    {
                        // Ignore
                        rtnCode = true;
                        // The continue skips the validity check below, which would otherwise treat
                        // this unread segment as invalid and stop the loop.
                        continue;
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_FLOW_LENGTH;
                        Emsg += MsgInvalidOutputFor(strParamName);
                    }

                    // All validation pass
                    if(valid)
                    {
                        // A zero-length segment is skipped above, so only segments whose
                        // geometry was read reach this step.
                        double r = (areaInSquarFeet / wettedPerimeterInFeet);
                        // Same Manning velocity as TravelTime_ChannelFlow, in ft/s before
                        // conversion.
                        velocityInFeetPerSec = ((1.49 * Math.Pow(r, (2.0 / 3.0)) * Math.Pow(slope, 0.5)) / cf.ManningsN);

                        // Convert unit
                        DoubleValue dV1 = new DoubleValue(velocityInFeetPerSec, eUnits.kFeetPerSecond);
                        double d = 0;
                        rtnCode = dV1.As(Velocity.Units, ref d);
                        Velocity.CurValue = d;
                        rtnCode = true;
                    }
                    else
                    {
                        // The error branches above do not touch the flag, so it is set false here
                        // for every invalid segment.
                        rtnCode = false;
                        break;
                    }
                }
            }
            // Invalid or empty ChannelFlowDatas
            else
            {
                // An empty list is a success with zero velocity.
                rtnCode = true;
            }
            
            return rtnCode;
        }

        /// <summary>
        /// Calculate the total time of concentration
        /// </summary>
        /// <param name="SheetFlowDatas">IN: a collection of sheet flow data</param>
        /// <param name="ShallowConcentratedFlowDatas">IN: a collection of shallow concentrated flow data</param>
        /// <param name="ChannelFlowDatas">IN: a collection of channel flow data</param>
        /// <param name="TravelTime">OUT: the travel time</param>
        /// <param name="Emsg">OUT: Error message returned to caller</param>
        /// <returns>True if successful</returns>
        public bool TimeOfConcentration(List<AeccSheetFlowData> SheetFlowDatas, 
            List<AeccShallowConcentratedFlowData> ShallowConcentratedFlowDatas, 
            List<AeccChannelFlowData> ChannelFlowDatas, ref DoubleValue TravelTime, ref string Emsg)
        {
            // The total time is the sum of the three flow types. Each part is computed into a
            // temporary value that shares TravelTime's unit, so the three can be added directly.
            TravelTime.CurValue = 0;

            // Sheet flow TT
            DoubleValue sfTT = new DoubleValue(0.0, TravelTime.Units);
            // All three parts run even if an earlier one fails, so Emsg collects the messages of
            // every failing part.
            bool rtnCode_Sheet = TravelTime_SheetFlow(SheetFlowDatas, ref sfTT, ref Emsg);
            if (rtnCode_Sheet)
            {
                // A failing part adds nothing, so the total covers only the parts that succeeded,
                // while the return value reports the failure.
                TravelTime.CurValue += sfTT.CurValue;
            }

            // Shallow concentrate flow TT
            DoubleValue scTT = new DoubleValue(0.0, TravelTime.Units);
            bool rtnCode_Shallow = TravelTime_ShallowConcentratedFlow(ShallowConcentratedFlowDatas, ref scTT, ref Emsg);
            if (rtnCode_Shallow)
            {
                TravelTime.CurValue += scTT.CurValue;
            }

            // Channel flow TT
            DoubleValue cfTT = new DoubleValue(0.0, TravelTime.Units);
            bool rtnCode_Channel = TravelTime_ChannelFlow(ChannelFlowDatas, ref cfTT, ref Emsg);
            if (rtnCode_Channel)
            {
                TravelTime.CurValue += cfTT.CurValue;
            }

            // True only if all three parts succeed, and empty lists count as success. For example,
            // sheet flow of 0.30 hr with both other lists empty returns 0.30 hr and true.
            return (rtnCode_Sheet && rtnCode_Shallow && rtnCode_Channel);
        }

        // Peak discharge by rational method
        public bool PeakDischargeByRational(double RunoffCoefficient, DoubleValue RainfallIntensity, DoubleValue Area, ref DoubleValue PeakDischarge, ref string Emsg)
        {
            // Rational method Q = C i A, with i in inches per hour and A in acres, and the product
            // is taken directly as cubic feet per second. Example: C = 0.5, i = 2 in/hr and A = 10
            // ac give 10 cfs.
            bool rtnCode = false;
            
            // Valid runoff coefficient
            if (RunoffCoefficient > 0 && RunoffCoefficient <= 1)
            {
                // Valid rain fall intensity
                if (RainfallIntensity.CurValue > 0)
                {
                    // Rainfall intensity in inches per hour
                    double RainfallIntensityInIn = 0;
                    // Intensity must be positive in its own unit before conversion, and the
                    // coefficient must lie in (0, 1].
                    RainfallIntensity.As(eUnits.kInchesPerHour, ref RainfallIntensityInIn);
                    
                    // Valid area
                    if (Area.CurValue > 0)
                    {
                        // Area in acres
                        double AreaInAc = 0;
                        Area.As(eUnits.kAcres, ref AreaInAc);

                        double dQP = (RunoffCoefficient * RainfallIntensityInIn * AreaInAc);
                        // Wrapped as cubic feet per second so it can be converted to the caller's
                        // discharge unit.
                        DoubleValue dVQP = new DoubleValue(dQP, eUnits.kCubicFeetPerSecond);

                        // Convert unit
                        double dPeak = 0;
                        // A null PeakDischarge is skipped, and a failed unit conversion leaves its
                        // value unchanged; the method still returns true in both cases.
                        if (PeakDischarge != null && dVQP.As(PeakDischarge.Units, ref dPeak))
                        {
                            PeakDischarge.CurValue = dPeak;
                        }
                        rtnCode = true;
                    }
                    else
                    {
                        // Report error
                        string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_AREA;
                        Emsg += MsgInvalidOutputFor(strParamName);
                    }
                }
                else
                {
                    // Report error
                    string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RAINFALL;
                    Emsg += MsgInvalidOutputFor(strParamName);
                }
            }
            else
            {
                // Report error
                string strParamName = AeccHydroCalcsCS.AECC_HYDCALCSCS_STR_RUNOFF_COEFFICIENT;
                Emsg += MsgInvalidOutputFor(strParamName);
            }
            
            // PeakDischarge is not reset at the start, so on any validation failure it keeps the
            // caller's value.
            return rtnCode;
        }

        #region Utility
        /// <summary>
        /// Get Coefficient of Velocity 
        /// </summary>
        /// <param name="SurfaceType">IN: surface type</param>
        /// <param name="Cv">OUT: coefficient of velocity</param>
        /// <returns>True if found corresponding coefficient of velocity: otherwise false</returns>
        private bool GetCoefficientOfVelocity(AeccShallowConcentratedFlowData.eSurfaceType SurfaceType, ref double Cv)
        {
            // Maps each listed surface type to a fixed Cv, and shallow flow velocity in ft/s is Cv
            // times the square root of slope. A type not listed returns false and leaves Cv as the
            // caller set it.
            bool rtnCode = false;
            
            // The coefficients fall steadily from paved to forest with heavy litter, so types
            // further down the list give slower flow on the same slope.
            switch (SurfaceType)
            {
                case AeccShallowConcentratedFlowData.eSurfaceType.kPaved:
                    {
                        Cv = 20.3282;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kUnpaved:
                    {
                        Cv = 16.1345;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kGrassedWaterway:
                    {
                        Cv = 15;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kNearlyBare:
                    {
                        Cv = 10;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kCultivatedStraightRows:
                    {
                        Cv = 9;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kShortGrassPasture:
                    {
                        Cv = 7;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kWoodland:
                    {
                        Cv = 5;
                        rtnCode = true;
                        break;
                    }
                case AeccShallowConcentratedFlowData.eSurfaceType.kForest_HeavyLitter:
                    {
                        Cv = 2.5;
                        rtnCode = true;
                        break;
                    }
            }

            return rtnCode;
        }
        #endregion
    }
}

/*
 * Declares the value sets and fixed column names that the managed content wrappers share: error
 * codes, trace levels, attribute value types, unit systems and units, filter kinds and schema
 * column names. CaMgdPart reads its size and family values by passing these column names to its
 * indexer.
 */
using System;

namespace Autodesk.Aec.Content
{
    /// <summary>Error codes carried by CaMgdException.</summary>
    public enum CaMgdErrorStatus
    {
        /// <summary>
        /// Only ES_OK is zero, and the rest count up from 1 in declared order, so inserting a
        /// member shifts every later code.
        /// </summary>
        ES_OK = 0,
        ES_INVALIDARG,
        ES_FILENOTEXIST,
        ES_INVALIDFILE,
        ES_WRITEACCESSNEEDED,
        ES_ACCESSDENIED,
        ES_SHARING_VIOLATION,
        ES_WRITEONREADONLY,
        ES_FAIL
    }

    /// <summary>Trace priorities; the values line up with the engine's CaSyslogLevel.</summary>
    public enum CaMgdSyslogLevel
    {
        /// <summary>
        /// Numbered 0 to 7 in declared order, which is the order of the syslog severities.
        /// </summary>
        eSLL_EMERG = 0, eSLL_ALERT, eSLL_CRIT, eSLL_ERROR, eSLL_WARNING, eSLL_NOTICE, eSLL_INFO, eSLL_DEBUG
    }

    public enum CaMgdContentAttributeType
    {
        eUnknown = 0, eInteger, eDouble, eBoolean, eString, eAutoCADColor
    }

    public enum CaMgdUnitSystem
    {
        /// <summary>
        /// These values are set explicitly, so reordering the members keeps kInch at 0 and
        /// kMillimeter at 1.
        /// </summary>
        kInch = 0, kMillimeter = 1, kAmbiguousUnitSystem = 2
    }

    public enum CaMgdMeasuringUnitType
    {
        eNone = 0, eLength, eAngle, eTemperature, eArea, eVolume, ePressure, eMass, eOutsideSystem
    }

    public enum CaMgdMeasuringUnit
    {
        /// <summary>
        /// eUnitless is 0, and the units count up across the groups without gaps, so eInch is 1 and
        /// eKilogram is 18.
        /// </summary>
        eUnitless = 0,
        eInch, eFoot, eMillimeter, eCentimeter, eMeter,
        eRadian, eDegree, eGrad, eGon, eGrade, eMil6400,
        eCelsius, eFahrenheit,
        ePsi, eBar, eKPa, ePound, eKilogram
    }

    public enum CaMgdFilterType
    {
        EQUAL = 0, In
    }

    /// <summary>Column names that every catalog schema holds.</summary>
    public static class CaMgdSchemaConstants
    {
        /// <summary>
        /// CaMgdPart.PartSize reads the PID column, and its family properties read PartFamilyName
        /// and PartFamilyID.
        /// </summary>
        public const string PId = "PID";
        public const string Id = "ID";
        public const string FId = "FID";
        public const string Name = "Name";
        public const string PartFamilyName = "PartFamilyName";
        public const string PartFamilyId = "PartFamilyID";
        public const string IdType = "IDType";
        public const string ConnectionPointCount = "ConnectionPointCount";
        public const string PositionX = "PositionX";
        public const string PositionY = "PositionY";
        public const string PositionZ = "PositionZ";
        public const string DirectionX = "DirectionX";
        public const string DirectionY = "DirectionY";
        public const string DirectionZ = "DirectionZ";
    }
}

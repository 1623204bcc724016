/*
 * Treats two element view models as equal when their drawing paths and block names match, with
 * null counting as an empty string and strings compared ordinally and case-sensitively. One shared
 * comparer is created lazily on first use. The same rules are exposed as delegates, so a view
 * model can also be compared against a raw path and name without building a second instance.
 */
using System;
using System.Collections.Generic;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    internal class PrintLayoutElementViewModelEqualityComparer : IEqualityComparer<PrintLayoutElementViewModel>
    {
        #region Lazy Singleton

        private static System.Lazy<PrintLayoutElementViewModelEqualityComparer> singletonInstance = new Lazy<PrintLayoutElementViewModelEqualityComparer>(() => { return new PrintLayoutElementViewModelEqualityComparer(); });

        public static PrintLayoutElementViewModelEqualityComparer Instance
        {
            get
            {
                return singletonInstance.Value;
            }
        }

        private PrintLayoutElementViewModelEqualityComparer() { }

        #endregion //Lazy Singleton

        #region IEqualityComparer Implementation

        public bool Equals(PrintLayoutElementViewModel x, PrintLayoutElementViewModel y)
        {
            return EqualsFuncInstances(x, y);
        }

        public int GetHashCode(PrintLayoutElementViewModel obj)
        {
            if (null != obj)
                return unchecked(((obj.DwgPath ?? string.Empty).GetHashCode() * 397) ^ (obj.BlockName ?? string.Empty).GetHashCode());
            // A null element hashes to -1.
            return -1;
        }

        #endregion

        public static readonly Func<PrintLayoutElementViewModel, string, string, bool> EqualsFuncValues =
            (x, yDwgPath, yBlockName) =>
            {
                // A null instance never equals a path and name, even empty ones.
                if (x == null) return false;

                return string.Equals(x.DwgPath ?? string.Empty, yDwgPath ?? string.Empty) && string.Equals(x.BlockName ?? string.Empty, yBlockName ?? string.Empty);
            };
        public static readonly Func<PrintLayoutElementViewModel, PrintLayoutElementViewModel, bool> EqualsFuncInstances =
            (x, y) =>
            {
                // This also covers both being null, which count as equal.
                if (object.ReferenceEquals(x, y))
                    return true;

                //we know that at least one is not null and not the identical instance thus I can do it this way
                if (null == x ^ null == y)
                    return false;

                return EqualsFuncValues(x, y.DwgPath, y.BlockName);
            };
    }
}

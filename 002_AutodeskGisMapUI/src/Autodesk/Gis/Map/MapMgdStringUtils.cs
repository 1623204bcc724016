/*
 * Static helpers that expose common System.String operations (replace, substring, split, compare,
 * format, building strings from raw char pointers) as plain static methods. Each method forwards
 * straight to the matching .NET member, so null arguments and out-of-range indices throw the same
 * exceptions as those members.
 */
using System;

namespace Autodesk.Gis.Map
{
    public class MapMgdStringUtils
    {
        /// <summary>
        /// Argument order differs from String.Replace: s3 is searched, s1 is the old text and s2
        /// the new text, so replace("a", "b", "cat") returns "cbt".
        /// </summary>
        public static string replace(string s1, string s2, string s3)
        {
            return s3.Replace(s1, s2);
        }
        public static bool IsNullOrEmpty(string s1)
        {
            return string.IsNullOrEmpty(s1);
        }
        public static string Substring(string s1, Int32 startIndex)
        {
            return s1.Substring(startIndex);
        }
        public static string Substring(string s1, Int32 startIndex, Int32 length)
        {
            return s1.Substring(startIndex, length);
        }
        public static Int32 Length(string s1)
        {
            return s1.Length;
        }
        public static string[] Split(string s1, string s2)
        {
            char[] cs = new char[1];
            // Only the first character of s2 acts as separator, so Split("a,b;c", ",;") gives "a"
            // and "b;c"; an empty s2 makes ToCharArray()[0] throw IndexOutOfRangeException.
            cs[0] = s2.ToCharArray()[0];
            return s1.Split(cs);
        }
        public static bool Equal(string s1, string s2)
        {
            // String == compares contents ordinally, not references.
            if (s1 == s2)
                return true;
            else
                return false;
        }
        public static bool StartsWith(string s1, string s2)
        {
            return s1.StartsWith(s2);
        }
        public static  unsafe string newString(char* s1)
        {
            // The pointer must address a null-terminated UTF-16 buffer; characters are copied up
            // to the first '\0'.
            return new string(s1);
        }
        /// <summary>
        /// s1 is passed by reference, so the caller's string gets s2 appended.
        /// </summary>
        public static void Append(ref string s1, string s2)
        {
            s1 = s1 + s2;
        }
        public static string Concat(string s1, string s2)
        {
            return s1 + s2;
        }
        public static unsafe string makeString(char* s1, Int32 i, char* s2)
        {
            string s3 = new string(s1);
            string s4 = new string(s2);
            // The integer is formatted between the two strings, so "Item", 3, "s" gives "Item3s".
            return s3 + i + s4;
        }
        public static Int32 CompareTo(string s1, string s2)
        {
            // CompareTo is culture-sensitive and returns a negative, zero or positive value.
            return s1.CompareTo(s2);
        }
        public static string Format3(string s0, string s1, string s2, string s3)
        {
            return string.Format(s0, s1, s2, s3);
        }
        public static string Format5(string s0, string s1, string s2, string s3,
            string s4, string s5)
        {
            return string.Format(s0, s1, s2, s3, s4, s5);
        }
    }
}

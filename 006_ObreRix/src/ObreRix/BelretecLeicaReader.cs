/*
 * Reads Leica-style PTS and PTX point-cloud text files one point at a time and returns AmberCore
 * Point objects with intensity and optional RGB. Open reads a pointer file to find the real point
 * file and picks the format from its extension. It then makes a full pass through FirstPoint and
 * NextPoint to count points and compute the bounding box. NextPoint runs a small state machine:
 * when the current scan is used up, FindNextScan reads a scan header (and, for PTX, a 4x4
 * transform), and ParseNextLine splits each point line into tokens. All of these share one
 * StreamReader, so the read position depends on the order of calls.
 */
using Autodesk.AutoCAD.Geometry;
using System;
using System.Linq;
using System.IO;

namespace ObreRix
{
   /// <summary>
   /// Leica type points as PTS, PTX, etc. reader.
   /// </summary>
   public class BelretecLeicaReader : IDisposable
   {
      public enum FileType { kPTS, kPTX };
      private bool m_isOpen = false;
      private StreamReader m_sr;
      /// <summary>
      /// Tokens of the line most recently read by ParseNextLine; the header, transform and point
      /// parsers read them right after calling it.
      /// </summary>
      private string[] m_tokens;
      /// <summary>
      /// Point count of the current scan and index of the last point line consumed in it; 0 and -1
      /// make NextPoint read a new scan header before any point.
      /// </summary>
      private int m_nCurScanPoints = 0;
      private int m_idxCurPoint = -1;
      /// <summary>
      /// Split limit for ParseNextLine: a line with more than seven fields still yields seven
      /// tokens, and the seventh holds the rest of the line.
      /// </summary>
      private static int m_maxNumOfTokens = 7;
      private static char[] m_delimiters = {' ', '\t', '\n', '\r', '\f'};
      private FileType m_fileType = FileType.kPTS;

      /// <summary>
      /// The transform used for point transformation 
      /// </summary>
      private double[,] m_ptxTransf = null;

      /// <summary>
      /// how many points are in the file
      /// </summary>
      private ulong m_numOfPoints = 0;

      /// <summary>
      /// minX of the bounding box
      /// </summary>
      private double m_minX = 0.0;

      /// <summary>
      /// minY of the bounding box
      /// </summary>
      private double m_minY = 0.0;

      /// <summary>
      /// minZ of the bounding box
      /// </summary>
      private double m_minZ = 0.0;

      /// <summary>
      /// maxX of the bounding box
      /// </summary>
      private double m_maxX = 0.0;

      /// <summary>
      /// maxY of the bounding box
      /// </summary>
      private double m_maxY = 0.0;

      /// <summary>
      /// maxZ of the bounding box
      /// </summary>
      private double m_maxZ = 0.0;

      public BelretecLeicaReader()
      {
      }

      private void CleanupClass()
      {
         if (m_sr != null)
         {
            m_sr.Dispose();
         }
      }

      /// <summary>
      /// open the point file for reading
      /// </summary>
      /// <param name="path"> the path of a file whose first line is the path of the point file</param>
      /// <returns>true if successful open</returns>
      ///
      public bool Open(string path)
      {
         // Any failure to read either file, including a missing first line in the pointer file,
         // lands in the catch and makes Open return false.
         try
         {
            string fileName = (new StreamReader(path)).ReadLine(); 
            m_sr = new StreamReader(fileName);
            if (m_sr.Peek() >= 0)
            {
               m_isOpen = true;

               // check the file type
               string extention = System.IO.Path.GetExtension(fileName);
               // The format is chosen by extension alone, ignoring case; any other extension
               // leaves the reader closed even though the stream was created.
               if (extention.Equals(".pts", StringComparison.OrdinalIgnoreCase))
               {
                  m_fileType = FileType.kPTS;
               }
               else if (extention.Equals(".ptx", StringComparison.OrdinalIgnoreCase))
               {
                  m_fileType = FileType.kPTX;
               }
               else
               {
                  m_isOpen = false;
               }
            }

         }
         catch (Exception)
         {
            m_isOpen = false;
         }

         // collect info about number of points and bounding box
         if (m_isOpen)
         {
            // This reads the whole file once, so afterwards the stream sits at its end and reading
            // must restart with FirstPoint.
            CollectDataInfo();
         }

         return m_isOpen;
      }

      public void Close()
      {
         m_sr.Close();
      }

      public bool IsOpen
      {
         get { return m_isOpen; }
      }

      public ulong NumOfPoints
      {
         get { return m_numOfPoints; }
      }

      public AmberCore.IsdCodecAPI.Common.Extent XYExtent
      {
         get 
         { 
            return new AmberCore.IsdCodecAPI.Common.Extent(m_minX, m_minY, m_maxX, m_maxY); 
         }
      }

      public double MinElevation
      {
         get { return m_minZ; }
      }

      public double MaxElevation
      {
         get { return m_maxZ; }
      }

      /// <summary>
      /// start from the beginning of the file, and perform pure point reading
      /// </summary>
      public AmberCore.IsdCodecAPI.Common.Point FirstPoint
      {
         get
         {
            // Rewinding the base stream requires discarding the reader's buffer, or text already
            // buffered from the old position would be returned.
            m_sr.BaseStream.Seek(0, System.IO.SeekOrigin.Begin);
            m_sr.DiscardBufferedData();

            // then start reading a point
            return NextPoint;
         }
      }

      public AmberCore.IsdCodecAPI.Common.Point NextPoint
      {
         get
         {
            AmberCore.IsdCodecAPI.Common.Point pt = null;
            while (m_sr.Peek() >= 0)
            {
               // The current scan is used up, or none has started yet. Example: a PTS header of 3
               // sets the count to 3; after three point lines the index is 2, and 2+1>=3 triggers
               // the next header.
               if (m_idxCurPoint + 1 >= m_nCurScanPoints)
               {
                  uint n = FindNextScan();
                  // FindNextScan returns 0 only when the stream ran out before a usable header.
                  if (n <= 0)
                  {
                     return null;
                  }
                  m_idxCurPoint = -1;
                  m_nCurScanPoints = (int)n;
               }

               int actual_num = ParseNextLine();
               // A line with fewer than three fields ends the current scan; clearing the counters
               // makes the next pass look for a new header after it.
               if (actual_num < 3)
               {
                  m_idxCurPoint = -1;
                  m_nCurScanPoints = 0;
                  continue;
               }
               try
               {
                  double x = double.Parse(m_tokens[0]);
                  double y = double.Parse(m_tokens[1]);
                  double z = double.Parse(m_tokens[2]);

                  Vector3d v3d = new Vector3d(x, y, z);
                  // Points at exactly the origin are skipped but still counted against the scan.
                  if (v3d.IsZeroLength())
                  {
                     ++m_idxCurPoint;
                     continue;
                  }

                  float intensity = 1.0f;
                  byte red = 0;
                  byte grn = 0;
                  byte blu = 0;

                  if (actual_num >= 4)
                  {
                     switch (m_fileType)
                     {
                     case FileType.kPTS: 
                        intensity = float.Parse(m_tokens[3]);
                        // Negative PTS intensities are shifted up by 2047, so -100 becomes 1947;
                        // PTX values are kept as read.
                        if (intensity < 0.0f)
                        {
                           intensity += 2047.0f;
                        }
                        break;
                     case FileType.kPTX: 
                        intensity = float.Parse(m_tokens[3]);
                        break;
                     default: 
                        break;
                     }
                  }
                  // Colour is read only when all seven fields are present; otherwise the point
                  // stays black, and with no fourth field its intensity stays 1.
                  if (actual_num == 7)
                  {
                     // The modulus is 256, so 255 stays 255 and 300 maps to 44.
                     red = (byte)((int.Parse(m_tokens[4])) % (byte.MaxValue + 1));
                     grn = (byte)((int.Parse(m_tokens[5])) % (byte.MaxValue + 1));
                     blu = (byte)((int.Parse(m_tokens[6])) % (byte.MaxValue + 1));
                  }

                  // The point is treated as a row vector [x y z 1] times the scan's 4x4 matrix,
                  // whose last row is the translation; w and v keep the untransformed x and y
                  // because those are overwritten before the later rows use them.
                  if (m_fileType == FileType.kPTX)
                  {
                     // transform the coordinates
                     double w = x;
                     double v = y;
                     x = x * m_ptxTransf[0, 0] + y * m_ptxTransf[1, 0] + z * m_ptxTransf[2, 0] + m_ptxTransf[3, 0];
                     y = w * m_ptxTransf[0, 1] + y * m_ptxTransf[1, 1] + z * m_ptxTransf[2, 1] + m_ptxTransf[3, 1];
                     z = w * m_ptxTransf[0, 2] + v * m_ptxTransf[1, 2] + z * m_ptxTransf[2, 2] + m_ptxTransf[3, 2];
                  }

                  pt = new AmberCore.IsdCodecAPI.Common.Point(x, y, z, intensity, red, grn, blu);
                  ++m_idxCurPoint;
                  break;
               }
               catch (System.Exception)
               {
                  // A malformed number skips the line but still advances the index, so the scan's
                  // declared count is kept.
                  ++m_idxCurPoint;
               }

            }
            return pt;
         }
      }

      /// <summary>
      /// check how many points in this scan	
      /// </summary>
      /// <returns>how many points in this scan, must be > 0</returns>
      /// <remarks>private method. </remarks>
      private uint FindNextScan()
      {
         int iPoints = 0;
         while (m_sr.Peek() >= 0)
         {
            // Each header attempt consumes at least one line; a line that is not a valid count is
            // dropped and the next line is tried.
            iPoints = (int)GetScanPointsNum();
            if (iPoints == 0)
            {
               continue;
            }
            if (m_fileType == FileType.kPTX)
            {
               // For PTX the transform must follow the size header; if it is malformed, the lines
               // already read are dropped and the header search continues.
               if (!GetPTXTransform())
               {
                  continue;
               }
            }
            break;
         }

         return (uint)iPoints;
      }


      private int ParseNextLine()
      {
         int actualNum = 0;

         if (m_sr.Peek() >= 0)
         {
            string nextLine = m_sr.ReadLine();
            // Blank lines are skipped so they never count as a point or header line; at the end of
            // the stream the token count is 0.
            if (nextLine.Trim().Length <= 0)
            {
               while (true)
               {
                  nextLine = m_sr.ReadLine();
                  if (nextLine == null || nextLine.Trim().Length > 0)
                  {
                     break;
                  }
               }
            }
            if (nextLine != null)
            {
               string[] tokens = nextLine.Split(m_delimiters,
                                     m_maxNumOfTokens,
                                     StringSplitOptions.RemoveEmptyEntries);
               m_tokens = tokens;
               actualNum = m_tokens.Length;
            }
         }

         return actualNum;
      }

      private void SkipNextLines(int num)
      {
         if (num > 0)
         {
            while (m_sr.Peek() >= 0)
            {
               // Each counted line is non-blank, so blank lines between them do not reduce num.
               string line = m_sr.ReadLine();
               if (line.Trim().Length <= 0)
               {
                  while (true)
                  {
                     line = m_sr.ReadLine();
                     if (line == null || line.Trim().Length > 0)
                     {
                        break;
                     }
                  }
               }
               --num;
               if (num <= 0)
               {
                  break;
               }
            }
         }
      }

      /// <summary>
      /// read the transform for the ptx files
      /// </summary>
      /// <returns>true if we read it successfully</returns>
      /// <remarks>private method.</remarks>
      private bool GetPTXTransform()
      {
         bool success = true;

         // Skips the four lines between the PTX size header and the matrix without parsing them.
         SkipNextLines(4);
         m_ptxTransf = new double[4, 4];
         try
         {
            for (int i = 0; i < 4; ++i)
            {
               int actualNum = ParseNextLine();
               // Each of the four rows must have exactly four numbers; any other count or a parse
               // error leaves m_ptxTransf null and returns false.
               if (actualNum != 4)
               {
                  success = false;
                  m_ptxTransf = null;
                  break;
               }
               for (int j = 0; j < actualNum; ++j)
               {
                  m_ptxTransf[i, j] = double.Parse(m_tokens[j]);
               }
            }
         }
         catch (System.Exception)
         {
            success = false;
            m_ptxTransf = null;
         }
         return success;
      }

      private void CollectDataInfo()
      {
         // The first point seeds the bounds so min and max start from real data; a file without
         // points leaves the count and all bounds at 0.
         AmberCore.IsdCodecAPI.Common.Point firstpt = this.FirstPoint;
         if (firstpt == null)
         {
            return;
         }
         m_maxX = m_minX = firstpt.X;
         m_maxY = m_minY = firstpt.Y;
         m_maxZ = m_minZ = firstpt.Z;

         m_numOfPoints = 1;

         if (m_sr.Peek() >= 0)
         {
            do
            {
               // NextPoint can return null when it reaches the end during a header search, so only
               // real points update the bounds and count.
               if (this.NextPoint is AmberCore.IsdCodecAPI.Common.Point pt)
               {
                  // min max for X
                  m_minX = (pt.X < m_minX) ? pt.X : m_minX;
                  m_maxX = (pt.X > m_maxX) ? pt.X : m_maxX;

                  // min max for Y
                  m_minY = (pt.Y < m_minY) ? pt.Y : m_minY;
                  m_maxY = (pt.Y > m_maxY) ? pt.Y : m_maxY;

                  // min max for Z
                  m_minZ = (pt.Z < m_minZ) ? pt.Z : m_minZ;
                  m_maxZ = (pt.Z > m_maxZ) ? pt.Z : m_maxZ;

                  ++m_numOfPoints;
               }
            } while (m_sr.Peek() >= 0);
         }
      }

      private uint GetScanPointsNum()
      {
         uint numOfPts = 0;

         // A scan header is a line with exactly one token.
         if (ParseNextLine() == 1)
         {
            try
            {
               switch (m_fileType)
               {
               case FileType.kPTS:
                  string ptsTmp = m_tokens[0];
                  // Trailing 'd' characters are stripped before the PTS count is parsed.
                  ptsTmp = ptsTmp.TrimEnd(new char[1] { 'd' });
                  numOfPts = uint.Parse(ptsTmp);
                  break;
               case FileType.kPTX:
                  // A PTX header spans two lines, columns then rows, and the scan size is their
                  // product: 10 and 20 give 200 points.
                  uint numOfCols = uint.Parse(m_tokens[0]);
                  if (ParseNextLine() == 1)
                  {
                     numOfPts = uint.Parse(m_tokens[0]) * numOfCols;
                  }
                  break;
               default: 
                  break;
               }
            }
            catch (System.Exception)
            {
               numOfPts = 0;
            }
         }

         return numOfPts;
      }

      /// <summary>
      /// Only the stream is released, and only on the disposing path.
      /// </summary>
      protected virtual void Dispose(bool disposing)
      {
         if (disposing)
         {
            CleanupClass();
         } 
      }

      public void Dispose()
      {
         Dispose(true);
         GC.SuppressFinalize(this);
      }
   }

}

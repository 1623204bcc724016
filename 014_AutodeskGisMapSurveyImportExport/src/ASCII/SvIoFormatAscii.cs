/*
 * Describes an ASCII survey format that holds a parser configuration and, for an existing file,
 * returns a display object labelled as ASCII.
 */
using System;
using Autodesk.Gis.Map.Shared.AsciiImport;

namespace Autodesk.Gis.Map.Survey.ImportExport.ASCII
{
  internal class SvIoFormatAscii : SvIoFormat
  {
    private ParserConfig parserConfig = null;
    
    public SvIoFormatAscii(string name, SvIoOperationType type) : base(name, type) { }

    public ParserConfig ParserConfig
    {
      get { return parserConfig; }
      set { parserConfig = value; }
    }

    public override object GetInfoFile(string fileName)
    {
      AsciiInfoDisplay asciiInfoDisplay = null;

      // A missing file yields null before any display object is created.
      if (!System.IO.File.Exists(fileName))
      {
        return null;
      }

      try
      {
        asciiInfoDisplay = new AsciiInfoDisplay("ASCII file format");
      }
      catch (Exception)
      {
      }

      // Also null when the constructor threw, so callers must handle null.
      return asciiInfoDisplay;
    } 
    
  }
}

/*
 * Packages one pipe part as a CONTENT archive. CreateContentFile writes the part's XML through
 * WriteXML and WriteConnection, shrinks a preview picture into the content folder with ImageTools,
 * asks the user where to save, and zips the folder with PublishPartUtils.ZipIntoContentFile. All
 * these steps share the content folder given to the constructor, and both generated files are
 * named after PartGuid, which keeps them within the zip's 36-character name filter. CreatePNGFile
 * is a separate static step that renders the current drawing to a PNG through command-line
 * commands.
 */
using System;
using System.IO;
using System.Globalization;
using System.Xml.Serialization;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using ICSharpCode.SharpZipLib.Zip;
using Autodesk.Aecc;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;






namespace WelreRio
{
    public class PublishPart
    {
        /// <summary>
        /// Folder where the XML and PNG are written and whose GUID-named files are zipped;
        /// CreateContentFile may delete it.
        /// </summary>
        private string m_sContentFolder;

        public PublishPart()
        {
            // With an empty folder, Path.Combine yields bare file names, which resolve against the
            // process's current directory.
            m_sContentFolder = "";
        }

        public PublishPart(string sContentFolder)
        {
            m_sContentFolder = sContentFolder;
        }

        public void CreateContentFile(PartInformation partInfo, PartConnection[] pcs, string pngFullPathFile)
        {
            // Nothing is written when no document is active, because the save prompt and the error
            // messages need its editor.
            Document activeDoc = Application.DocumentManager.MdiActiveDocument;
            if (activeDoc == null)
                return;

            //PNG file path
            string sPngFilePath = Path.Combine(m_sContentFolder, partInfo.PartGuid.ToString() + ".png");

            //XML file path
            string sXmlFilePath = Path.Combine(m_sContentFolder, partInfo.PartGuid.ToString() + ".xml");

            Editor ed = activeDoc.Editor;
            try
            {
                //save XML
                WriteXML(sXmlFilePath, partInfo, pcs);

                //Png file
                AeccPipeBuilder.ImageTools iTools = new AeccPipeBuilder.ImageTools();
                // The resized image is written as <PartGuid>.png, fitted within 200 by 200 pixels.
                iTools.Resize(partInfo, pngFullPathFile, sPngFilePath);

                //save content file
                PromptSaveFileOptions options = new PromptSaveFileOptions("Select location to save CONTENT file");
                options.Filter = "CONTENT (*.CONTENT)|*.CONTENT";
                PromptFileNameResult result2 = ed.GetFileNameForSave(options);

                // Cancelling the save dialog leaves the content folder and its files in place.
                if (result2.Status == PromptStatus.OK)
                {
                    // if we have a CONTENT file ready, delete it
                    if (File.Exists(result2.StringResult))
                        File.Delete(result2.StringResult);

                    PublishPartUtils utils = new PublishPartUtils();
                    utils.ZipIntoContentFile(m_sContentFolder, result2.StringResult);

                    // The folder is deleted recursively only when the archive was saved elsewhere,
                    // so the archive is not deleted along with it; the check is a plain string
                    // comparison of the two paths.
                    if (Path.GetDirectoryName(result2.StringResult) != m_sContentFolder)
                    {
                        Directory.Delete(m_sContentFolder, true);
                    }
                }
            }
            catch (System.Exception ex)
            {
                ed.WriteMessage(ex.Message);
            }
        }

        /// <summary>
        /// Writes the XML by hand rather than through XmlSerializer. Text values are escaped
        /// before they are inserted. Every listed property is emitted even when empty, and only ANGLE,
        /// COMPATIBLE_STANDARD, DESCRIPTION, ID_MATERIAL, PART_FAMILY_NAME and PRESSURE_CLASS are
        /// filled.
        /// </summary>
        private static void WriteXML(string sFileName, PartInformation partInfo, PartConnection[] pcs)
        {
            // StreamWriter creates or overwrites the file and writes UTF-8, matching the declared
            // encoding.
            StreamWriter sw = new StreamWriter(sFileName);
            sw.WriteLine("<?xml version=\"1.0\" encoding=\"utf-8\" ?> ");
            sw.WriteLine("<RootDocument xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\">");
            // Vendor and Industry are fixed text and are not taken from partInfo.
            sw.WriteLine("<Vendor>Inventor Fusion 2012</Vendor> ");
            sw.WriteLine("<Parts>");
            sw.WriteLine("<Part>");
            // PartSizeID is taken from BlockGuid, while the file names use PartGuid.
            sw.WriteLine(String.Format("<PartSizeID>{0}</PartSizeID>", partInfo.BlockGuid.ToString()));
            // This WriteLine overload treats the text as a format string, so {0} is replaced by
            // the argument.
            sw.WriteLine("<UnitType>{0}</UnitType> ", partInfo.Units);
            sw.WriteLine("<Industry>WA</Industry>");
            sw.WriteLine("<PartType>{0}</PartType>", partInfo.PartType);
            sw.WriteLine("<ModelProperties>");
            sw.WriteLine("<Property Name=\"ANGLE\" Value=\"{0}\" />", partInfo.Angle);
            sw.WriteLine("<Property Name=\"BRANCH_ANGLE_1\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"BRANCH_ANGLE_2\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"COMPATIBLE_STANDARD\" Value=\"{0}\" />", EscapeXml(partInfo.Standard));
            sw.WriteLine("<Property Name=\"CONNECTION_POINT_COUNT\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"CURVE_RADIUS\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"CUT_LENGTH\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"CUTBACK_ANGLE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"DESCRIPTION\" Value=\"{0}\" />", EscapeXml(partInfo.Description));
            sw.WriteLine("<Property Name=\"DIAMETER_INSIDE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"DIAMETER_NOMINAL\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"DIAMETER_OUTSIDE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"FID_MANUFACTURER\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_COATING_INSIDE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_COATING_OUTSIDE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_COOLING_METHOD\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_MATERIAL\" Value=\"{0}\" />", EscapeXml(partInfo.Material));
            sw.WriteLine("<Property Name=\"ID_POWER_REQUIREMENT\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_PRIMING_METHOD\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_SIZE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_TYPE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"ID_VALVE_ACTUATOR\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"MIN_FLEX_RADIUS\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"MODEL_NAME\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"OUTCON1DIA\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"OUTCON2DIA\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"OUTCON3DIA\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"PART_FAMILY_ID\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"PART_FAMILY_NAME\" Value=\"{0}\" />", EscapeXml(partInfo.FamilyName));
            sw.WriteLine("<Property Name=\"PID\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"PRESSURE_CLASS\" Value=\"{0}\" />", EscapeXml(partInfo.PressureClass));
            sw.WriteLine("<Property Name=\"PRESSURE_MAX\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"PRIMING_REQUIRED\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"SCHEDULE\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"SDR\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"SERIES\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"STRENGTH_CLASS\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"THICKNESS\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"THICKNESS_CLASS\" Value=\"\" />");
            sw.WriteLine("<Property Name=\"VERSION\" Value=\"\" />");
            sw.WriteLine("</ModelProperties>");

            sw.WriteLine("<ConnectionPoints>");
            // Connection points are numbered from 1 in array order, so the first becomes S1 with
            // description Port1; an empty array writes an empty ConnectionPoints element.
            for (int i = 0; i < pcs.Length; i++)
            {
                WriteConnection(sw, i + 1, pcs[i]);
            }
            // The closing tags below must mirror the opening ones written above, since the
            // document is built by hand.
            sw.WriteLine("</ConnectionPoints>");
            sw.WriteLine("</Part>");
            sw.WriteLine("</Parts>");
            sw.WriteLine("</RootDocument>");

            // Closing flushes the writer; the file is complete only after this call.
            sw.Close();
        }

        private static string EscapeXml(object value)
        {
            if (value == null)
                return "";
            // SecurityElement.Escape replaces <, >, &, " and ' with entities, so "A&B" becomes
            // "A&amp;B"; null becomes an empty string.
            return System.Security.SecurityElement.Escape(value.ToString());
        }

        private static void WriteConnection(StreamWriter sw, int i, Point3d pt, Vector3d vec, double dNom, double dOuter, double dEngage, double dDeflect, double dThickness)
        {
            sw.WriteLine(string.Format("<ConnectionPoint Name=\"S{0}\">", i));
            sw.WriteLine(string.Format("<Location x=\"{0}\" y=\"{1}\" z=\"{2}\" /> ", pt.X.ToString("F20"), pt.Y.ToString("F20"), pt.Z.ToString("F20")));
            sw.WriteLine(string.Format("<Direction x=\"{0}\" y=\"{1}\" z=\"{2}\" /> ", vec.X.ToString("F20"), vec.Y.ToString("F20"), vec.Z.ToString("F20")));
            sw.WriteLine("<Properties>");
            sw.WriteLine(string.Format("<Property Name=\"Description\" Value=\"Port{0}\" /> ", i));
            sw.WriteLine(string.Format("<Property Name=\"NOMINAL_DIAMETER\" Value=\"{0}\" /> ", dNom.ToString("F5")));
            sw.WriteLine(string.Format("<Property Name=\"OUTER_DIAMETER\" Value=\"{0}\" /> ", dOuter.ToString("F5")));
            sw.WriteLine("<Property Name=\"ID_JOINT_END_TYPE\" Value=\"push on\" /> ");
            sw.WriteLine(string.Format("<Property Name=\"ENGAGEMENT_LENGTH\" Value=\"{0}\" /> ", dEngage.ToString("F5")));
            sw.WriteLine(string.Format("<Property Name=\"DEFLECTION\" Value=\"{0}\" /> ", dDeflect.ToString("F5")));
            sw.WriteLine(string.Format("<Property Name=\"WALL_THICKNESS\" Value=\"{0}\" />", dThickness.ToString("F5")));
            sw.WriteLine("</Properties>");
            sw.WriteLine("</ConnectionPoint>");
        }

        /// <summary>
        /// Writes one ConnectionPoint element. Coordinates use twenty decimal places and sizes use
        /// five, all with the invariant culture so the decimal separator is always a period: 1.5 is
        /// written as 1.50000000000000000000 and 2.25 as 2.25000.
        /// </summary>
        private static void WriteConnection(StreamWriter sw, int i, PartConnection pc)
        {
            sw.WriteLine(string.Format("<ConnectionPoint Name=\"S{0}\">", i));
            sw.WriteLine(string.Format("<Location x=\"{0}\" y=\"{1}\" z=\"{2}\" /> ", pc.location.X.ToString("F20", CultureInfo.InvariantCulture), pc.location.Y.ToString("F20", CultureInfo.InvariantCulture), pc.location.Z.ToString("F20", CultureInfo.InvariantCulture)));
            sw.WriteLine(string.Format("<Direction x=\"{0}\" y=\"{1}\" z=\"{2}\" /> ", pc.direction.X.ToString("F20", CultureInfo.InvariantCulture), pc.direction.Y.ToString("F20", CultureInfo.InvariantCulture), pc.direction.Z.ToString("F20", CultureInfo.InvariantCulture)));
            sw.WriteLine("<Properties>");
            sw.WriteLine(string.Format("<Property Name=\"Description\" Value=\"Port{0}\" /> ", i));
            sw.WriteLine(string.Format("<Property Name=\"NOMINAL_DIAMETER\" Value=\"{0}\" /> ", pc.nominalDiameter.ToString("F5", CultureInfo.InvariantCulture)));
            sw.WriteLine(string.Format("<Property Name=\"OUTER_DIAMETER\" Value=\"{0}\" /> ", pc.outerDiameter.ToString("F5", CultureInfo.InvariantCulture)));
            // The end type text comes from EndName, so end types other than flanged or push on are
            // written as an empty value.
            sw.WriteLine("<Property Name=\"ID_JOINT_END_TYPE\" Value=\"{0}\" /> ", pc.EndName());
            sw.WriteLine(string.Format("<Property Name=\"ENGAGEMENT_LENGTH\" Value=\"{0}\" /> ", pc.engagementLength.ToString("F5", CultureInfo.InvariantCulture)));
            sw.WriteLine(string.Format("<Property Name=\"DEFLECTION\" Value=\"{0}\" /> ", pc.deflection.ToString("F5", CultureInfo.InvariantCulture)));
            sw.WriteLine(string.Format("<Property Name=\"WALL_THICKNESS\" Value=\"{0}\" />", pc.thickness.ToString("F5", CultureInfo.InvariantCulture)));
            sw.WriteLine("</Properties>");
            sw.WriteLine("</ConnectionPoint>");
        }

        /// <summary>
        /// Renders the current view to filename with PNGOUT, driving the commands through
        /// CommandHelper, which skips them when called from the application context.
        /// </summary>
        public static void CreatePNGFile(string filename, string zoomCenterTo)
        {
            Autodesk.AutoCAD.Interop.AcadApplication acadApplication = (Autodesk.AutoCAD.Interop.AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication;
            acadApplication.ZoomExtents(); // Zoom to Extents

            //Turn Filedia off till _.PNGOUT is completed
            object filedia = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("filedia");
            // With FILEDIA at 0, PNGOUT reads its file name from the command tokens instead of
            // opening a dialog; the previous value is restored at the end.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("filedia", 0);

            CommandHelper commandHelper = new CommandHelper();
            // Zoom to Extent
            Autodesk.AutoCAD.DatabaseServices.ResultBuffer result1 = new Autodesk.AutoCAD.DatabaseServices.ResultBuffer();
            // The leading underscore requests the English command name whatever the product's
            // language.
            result1.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "_zoom"));
            result1.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "e"));
            commandHelper.CommandFromResBuf(result1);

            // Zoom to Pt (Center)
            Autodesk.AutoCAD.DatabaseServices.ResultBuffer result2 = new Autodesk.AutoCAD.DatabaseServices.ResultBuffer();
            result2.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "_zoom"));
            result2.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "c"));
            // zoomCenterTo is passed as typed text, so it must be in a form the ZOOM Center prompt
            // accepts, such as "5,2".
            result2.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, zoomCenterTo));
            commandHelper.CommandFromResBuf(result2);

            // Output to PNG
            Autodesk.AutoCAD.DatabaseServices.ResultBuffer result3 = new Autodesk.AutoCAD.DatabaseServices.ResultBuffer();
            result3.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "_pngout"));
            result3.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, filename));
            // After the file name, "_ALL" selects every object and the empty string ends object
            // selection.
            result3.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, "_ALL"));
            result3.Add(new Autodesk.AutoCAD.DatabaseServices.TypedValue((int)LispDataType.Text, ""));
            commandHelper.CommandFromResBuf(result3);

            Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("filedia", filedia);
        }

    } // class

} // namespace

/*
 * Explodes AEC objects in the current drawing by building one string of answers to the
 * -AECOBJEXPLODE command-line prompts, sending it through the COM document and then saving. When
 * the Detach option is chosen, .dwg xrefs are removed first, and the xref check is repeated so
 * that the answers match the prompts the command will actually ask. HasLayouts decides whether the
 * layout prompt is answered, and RanBefore decides whether one more _Y is added. Errors are logged
 * and not rethrown.
 */
using System;

using AcAp = Autodesk.AutoCAD.ApplicationServices;


namespace Autodesk.Civil.AeccExportToDwgDgn
{
    partial class OldExAecObj
    {
        /// <summary>
        /// Option keywords carry the leading underscore so that the command accepts them whatever
        /// the interface language.
        /// </summary>
        public const string CliInputYes = "_Y";
        public const string CliInputNo = "_N";
        public const string CliInputCurrent = "_C";
        public const string CliInputBind = "_B";
        public const string CliInputInsert = "_I";
        const string LineBreak = "\n";
        #region DoAecObjExport
        /// <summary>
        /// Explodes the AEC objects of the current drawing by answering the prompts of -AECOBJEXPLODE, then saves the drawing.
        /// </summary>
        public static void DoAecObjExport(ViewModel.ViewModelEnum.XREFOption xrefOption)
        {
            try
            {
                // Checked again after detaching, so a drawing whose xrefs were all detached
                // follows the branch of the prompt script without the xref prompt.
                bool bHasXref = Source.Utils.HasXref(AcAp.Application.DocumentManager.CurrentDocument);
                // Xrefs are detached only for the Detach option and only when there are any to
                // detach.
                if (bHasXref && xrefOption == ViewModel.ViewModelEnum.XREFOption.Detach)
                {
                    DetachXrefs();
                    bHasXref = Source.Utils.HasXref(AcAp.Application.DocumentManager.CurrentDocument);
                }

                using (AcAp.Application.DocumentManager.CurrentDocument.LockDocument())
                {
                    bool bAct = false;
                    bool bIsBindInsert = false;
                    // bAct marks every bind-style option. BindInsert and BindInsertExplode also
                    // set bIsBindInsert so that _I is answered instead of _B, and any other option
                    // leaves both false.
                    if (xrefOption == ViewModel.ViewModelEnum.XREFOption.Bind || xrefOption == ViewModel.ViewModelEnum.XREFOption.BindExplode)
                    {
                        bAct = true;
                    }
                    if (xrefOption == ViewModel.ViewModelEnum.XREFOption.BindInsert || xrefOption == ViewModel.ViewModelEnum.XREFOption.BindInsertExplode)
                    {
                        bAct = true;
                        bIsBindInsert = true;
                    }

                    //Control the behavior AECOBJEXPLODE, we must send corresponding values to use the correct options
                    Autodesk.AutoCAD.Interop.AcadDocument acadDoc12 =
                        (Autodesk.AutoCAD.Interop.AcadDocument)AcAp.DocumentExtension.GetAcadDocument(AcAp.Application.DocumentManager.CurrentDocument);
                    // Example with no xref, no qualifying layout and RanBefore false: the string
                    // is "-AECOBJEXPLODE\n_Y\n" + "_N\n_Y\n_Y\n_N\n_N\n" followed by 100 extra
                    // newlines.
                    string str = "-AECOBJEXPLODE" + LineBreak + CliInputYes + LineBreak;
                    if (HasLayouts())
                        str = str + CliInputCurrent + LineBreak;
                    if (RanBefore())
                        str = str + CliInputYes + LineBreak;

                    string command2 = CliInputNo + LineBreak + CliInputYes + LineBreak + CliInputYes + LineBreak + CliInputNo + LineBreak + CliInputNo + LineBreak;
                    // The 100 trailing newlines act as Enter presses, which accept the default
                    // answer of any further prompts.
                    for (int i = 0; i < 100; i++)
                    {
                        command2 += LineBreak; //press enter key to do something
                    }
                    if (bHasXref)
                    {
                        if (bAct)
                        {
                            if (bIsBindInsert)
                            {
                                str = str + CliInputYes + LineBreak + CliInputInsert + LineBreak + command2;
                            }
                            else
                            {
                                str = str + CliInputYes + LineBreak + CliInputBind + LineBreak + command2;
                            }
                        }
                        else
                        {
                            // When xrefs remain but no bind option is chosen, the xref prompt gets
                            // _N, and one more _Y follows the common answers.
                            str = str + CliInputNo + LineBreak + command2 + CliInputYes + LineBreak;
                        }
                    }
                    else
                    {
                        str += command2;
                    }

                    // SendCommand and Save both run while the document lock taken above is held.
                    acadDoc12.SendCommand(str);
                    acadDoc12.Save();
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("OldExAecObj", ex);
            }

        }

        static void DetachXrefs()
        {
            try
            {
                AcAp.Document acDoc = AcAp.Application.DocumentManager.CurrentDocument;
                Autodesk.AutoCAD.DatabaseServices.Database acCurDb = acDoc.Database;
                using (acDoc.LockDocument())
                {
                    using (Autodesk.AutoCAD.DatabaseServices.Transaction trans = acCurDb.TransactionManager.StartTransaction())
                    {
                        try
                        {
                            // Resolving first fills in the xref graph; if it fails, the failure is
                            // logged and the detach loop still runs.
                            acCurDb.ResolveXrefs(true, false);
                        }
                        catch (Exception ex)
                        {
                            Source.Utils.WriteExceptionLog("db.ResolveXrefs", ex);
                        }

                        Autodesk.AutoCAD.DatabaseServices.XrefGraph xRefGraph = acCurDb.GetHostDwgXrefGraph(true);
                        int numNodes = xRefGraph.NumNodes;
                        // Node 0 is the host drawing, so the loop continues while any xref node
                        // remains. Example: the host plus two .dwg xrefs give 3 nodes, then 2,
                        // then 1, and the loop stops.
                        while (numNodes > 1)
                        {
                            // Node 1 is always taken because the graph is rebuilt after each
                            // detach, which renumbers the remaining nodes.
                            Autodesk.AutoCAD.DatabaseServices.XrefGraphNode xRefNode = xRefGraph.GetXrefNode(1);
                            string xRefNodeName = xRefNode.Name;
                            Autodesk.AutoCAD.DatabaseServices.BlockTableRecord blockTableRec =
                                (Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)trans.GetObject(xRefNode.BlockTableRecordId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);
                            string strXRefDbPath = blockTableRec.GetXrefDatabase(true).Filename;
                            if (strXRefDbPath.EndsWith(".dwg", StringComparison.OrdinalIgnoreCase))
                            {
                                Autodesk.AutoCAD.DatabaseServices.ObjectId xRefBTRId = xRefNode.BlockTableRecordId;
                                acCurDb.DetachXref(xRefBTRId);
                            }
                            else
                            {
                                // The loop stops at the first xref whose path does not end in
                                // .dwg, since that node would stay at index 1 and be picked again
                                // forever.
                                break;
                            }

                            xRefGraph = acCurDb.GetHostDwgXrefGraph(true);
                            numNodes = xRefGraph.NumNodes;
                        }

                        trans.Commit();
                    }
                }
            }
            catch (Exception ex)
            {
                Source.Utils.WriteExceptionLog("DetachXref", ex);
            }
        }

        /// <summary>
        /// Returns true if any paper-space layout block holds content besides its first viewport
        /// and references to the ADCADD_ZZ block. A layout with only its own viewport gives false,
        /// and one with a viewport and a line gives true.
        /// </summary>
        static bool HasLayouts()
        {
            Autodesk.AutoCAD.DatabaseServices.Database acDb = AcAp.Application.DocumentManager.CurrentDocument.Database;
            using (Autodesk.AutoCAD.DatabaseServices.Transaction acTrans = acDb.TransactionManager.StartTransaction())
            {
                Autodesk.AutoCAD.DatabaseServices.BlockTable oBTBlockTable = (Autodesk.AutoCAD.DatabaseServices.BlockTable)acTrans.GetObject(
                    acDb.BlockTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);

                foreach (Autodesk.AutoCAD.DatabaseServices.ObjectId oBTR in oBTBlockTable)
                {
                    Autodesk.AutoCAD.DatabaseServices.BlockTableRecord oBtr = (Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)acTrans.GetObject(
                        oBTR, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);
                    if (oBtr != null && oBtr.IsLayout && oBtr.Name != "*Model_Space")
                    {
                        bool bIncludedViewport = false;
                        foreach (Autodesk.AutoCAD.DatabaseServices.ObjectId objId in oBtr)
                        {
                            bool bDoCs = true;
                            Autodesk.AutoCAD.DatabaseServices.DBObject oEntity = acTrans.GetObject(objId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);

                            if (oEntity is Autodesk.AutoCAD.DatabaseServices.Viewport)
                            {
                                if (!bIncludedViewport) //the first viewport doesn't count as content
                                {
                                    bIncludedViewport = true;
                                    bDoCs = false;
                                }
                            }
                            else if (oEntity is Autodesk.AutoCAD.DatabaseServices.BlockReference &&
                                ((Autodesk.AutoCAD.DatabaseServices.BlockReference)oEntity).BlockTableRecord ==
                                    (Autodesk.AutoCAD.DatabaseServices.ObjectId)((Autodesk.AutoCAD.DatabaseServices.SymbolTable)oBTBlockTable)["ADCADD_ZZ"])
                            {
                                bDoCs = false;
                            }

                            if (bDoCs)
                            {
                                return true;
                            }
                        }
                    }
                }
            }

            return false;
        }
        #endregion //DoAecObjExport
    }
}

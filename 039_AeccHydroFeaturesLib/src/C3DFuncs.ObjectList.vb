' Builds the sorted list of names of one kind of Civil 3D object or style in the active drawing,
' for the program's pick lists. A first Select picks the source: an ObjectId collection for sites,
' alignments, surfaces and sample line groups, or a style collection for the four style kinds. A
' second Select takes the count from that source, and a third reads each name by index. The three
' Selects must stay in step for every kind. All objects are opened for read through one open-close
' transaction. The result holds a single none entry when nothing is found, and is an empty array
' when any step throws.
Option Explicit On

' LoadC3DObjectList, moved here from 029_AeccHydroFeaturesLib/src/C3DFuncs.vb (the older copy of C3DFuncs,
' which stays out of the build): 026 calls it and 039's copy of the module lacks it.
Partial Public Module C3DFuncs
    ''' <summary>
    ''' SiteName narrows alignments and sample line groups to one site. AlignName is read only for
    ''' sample line groups, where it picks the alignment whose groups are listed.
    ''' </summary>
    Function LoadC3DObjectList(ByVal kObjectType As eC3DObjectType, Optional ByVal SiteName As String = Nothing, _
                               Optional ByVal AlignName As String = Nothing) As String()
        Dim strArray(0) As String

        ' This one-element none list is the result unless at least one object is counted below.
        strArray(0) = My.Resources.AeccHFL_None
        LoadC3DObjectList = strArray

        Try
            ' A failure here, such as having no active document, falls to the outer Catch before
            ' any transaction exists, so there is nothing to abort.
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            ' An open-close transaction opens objects directly without undo recording. It is
            ' committed or aborted on every path that reaches the inner Try.
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction

            '   Start a transaction
            Try
                '   Get the .NET API civil document object
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                ' At most one of these five sources is set by the first Select. The others stay
                ' Nothing, and the later Selects read only the one that matches kObjectType.
                Dim IdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = Nothing
                Dim oStyleCollAlign As Autodesk.Civil.DatabaseServices.Styles.AlignmentStyleCollection = Nothing
                Dim oStyleCollAlignLabel As Autodesk.Civil.DatabaseServices.Styles.AlignmentLabelSetStyleCollection = Nothing
                Dim oStyleCollProf As Autodesk.Civil.DatabaseServices.Styles.ProfileStyleCollection = Nothing
                Dim oStyleCollProfLabel As Autodesk.Civil.DatabaseServices.Styles.ProfileLabelSetStyleCollection = Nothing

                Select Case kObjectType
                    Case eC3DObjectType.kSites
                        IdColl = civDoc.GetSiteIds
                    Case eC3DObjectType.kAlignments

                        ' Nothing or the none text lists the alignments that belong to no site.
                        ' When no site has the given name, IdColl stays Nothing, the count stays 0
                        ' and the none list is returned.
                        If SiteName Is Nothing Or SiteName = My.Resources.AeccHFL_None Then
                            IdColl = civDoc.GetSitelessAlignmentIds
                        Else
                            Dim allSites As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                            Dim siteId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                            ' Sites are matched by exact name. The first match ends the scan.
                            For Each siteId In allSites
                                Dim aSite As Autodesk.Civil.DatabaseServices.Site = trans.GetObject(siteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                If aSite.Name = SiteName Then
                                    IdColl = aSite.GetAlignmentIds
                                    Exit For
                                End If
                            Next
                        End If
                    Case eC3DObjectType.kAlignmentStyles
                        oStyleCollAlign = civDoc.Styles.AlignmentStyles
                    Case eC3DObjectType.kAlignmentLabelSet
                        oStyleCollAlignLabel = civDoc.Styles.LabelSetStyles.AlignmentLabelSetStyles
                    Case eC3DObjectType.kSurfaces
                        IdColl = civDoc.GetSurfaceIds
                    Case eC3DObjectType.kProfileStyles
                        oStyleCollProf = civDoc.Styles.ProfileStyles
                    Case eC3DObjectType.kProfileLabelSet
                        oStyleCollProfLabel = civDoc.Styles.LabelSetStyles.ProfileLabelSetStyles
                    Case eC3DObjectType.kSampleLineGroup

                        Dim AlignIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = Nothing
                        Dim AlignId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                        ' When the site is the none name, every alignment in the drawing is
                        ' searched; otherwise only those of the named site are. The sample line
                        ' groups come from the alignment whose name equals AlignName.
                        If SiteName = GetNoneName() Then
                            AlignIdColl = civDoc.GetAlignmentIds
                        Else
                            Dim allSites As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                            Dim siteId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                            For Each siteId In allSites
                                Dim aSite As Autodesk.Civil.DatabaseServices.Site = trans.GetObject(siteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                If aSite.Name = SiteName Then
                                    AlignIdColl = aSite.GetAlignmentIds
                                    Exit For
                                End If
                            Next
                        End If

                        If Not AlignIdColl Is Nothing Then
                            For Each AlignId In AlignIdColl
                                Dim aAlign As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(AlignId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                If aAlign.Name = AlignName Then
                                    IdColl = aAlign.GetSampleLineGroupIds
                                End If
                            Next
                        End If
                End Select

                ' The count decides the size of the result. Zero keeps the none list.
                Dim nCount As Integer = 0

                Select Case kObjectType
                    Case eC3DObjectType.kAlignmentStyles
                        If Not oStyleCollAlign Is Nothing And oStyleCollAlign.Count > 0 Then
                            nCount = oStyleCollAlign.Count
                        End If
                    Case eC3DObjectType.kAlignmentLabelSet
                        If Not oStyleCollAlignLabel Is Nothing And oStyleCollAlignLabel.Count > 0 Then
                            nCount = oStyleCollAlignLabel.Count
                        End If
                    Case eC3DObjectType.kProfileStyles
                        If Not oStyleCollProf Is Nothing And oStyleCollProf.Count > 0 Then
                            nCount = oStyleCollProf.Count
                        End If
                    Case eC3DObjectType.kProfileLabelSet
                        If Not oStyleCollProfLabel Is Nothing And oStyleCollProfLabel.Count > 0 Then
                            nCount = oStyleCollProfLabel.Count
                        End If

                    ' This covers sites, alignments, surfaces and sample line groups, all of which
                    ' are read from IdColl.
                    Case Else
                        If Not IdColl Is Nothing Then
                            nCount = IdColl.Count
                        End If
                End Select

                '   If the number of objects > 0, then display the list of objects
                If nCount > 0 Then
                    ' ReDim without Preserve drops the none entry. For example, 3 surfaces give
                    ' slots 0 to 2, and each slot is filled by the matching index below.
                    ReDim strArray(nCount - 1)

                    For nIndex As Integer = 0 To nCount - 1
                        Dim tObjId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
                        Dim isStyle As Boolean = False

                        ' The same case split as the count step, so each index reads from the
                        ' collection that was counted.
                        Select Case kObjectType
                            Case eC3DObjectType.kAlignmentStyles
                                tObjId = oStyleCollAlign.Item(nIndex)
                                isStyle = True
                            Case eC3DObjectType.kAlignmentLabelSet
                                tObjId = oStyleCollAlignLabel.Item(nIndex)
                                isStyle = True
                            Case eC3DObjectType.kProfileStyles
                                tObjId = oStyleCollProf.Item(nIndex)
                                isStyle = True
                            Case eC3DObjectType.kProfileLabelSet
                                tObjId = oStyleCollProfLabel.Item(nIndex)
                                isStyle = True
                            Case Else
                                tObjId = IdColl.Item(nIndex)
                        End Select

                        ' A null ID or an empty name leaves its slot Nothing. BubbleSort places
                        ' such slots first.
                        If Not tObjId.IsNull Then
                            Dim name As String = ""
                            Dim civEnt As Autodesk.Civil.DatabaseServices.Entity
                            Dim civBaseObject As Autodesk.Civil.DatabaseServices.DBObject

                            ' Civil entities and Civil style objects are different base types, so
                            ' each is opened as its own type to read Name. Opening an object of
                            ' the wrong kind would throw and end in the empty result.
                            If Not isStyle Then
                                civEnt = trans.GetObject(tObjId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                name = civEnt.Name
                            Else
                                civBaseObject = trans.GetObject(tObjId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                name = civBaseObject.Name
                            End If

                            If name <> "" Then
                                strArray(nIndex) = name
                            End If
                        End If
                    Next

                    If strArray.Length > 0 Then
                        ' TextBubbleSort returns a new array sorted ascending and ignoring case.
                        ' That sorted copy replaces the unsorted list.
                        LoadC3DObjectList = strArray
                        '   Sort the list
                        LoadC3DObjectList = TextBubbleSort.BubbleSort(LoadC3DObjectList)
                    End If
                End If

                '   Commit the changes
                trans.Commit()
            Catch ex As Exception
                ' Any failure while reading aborts the transaction. The result is then an empty
                ' array, not the none list, so callers can tell a failure from finding nothing.
                trans.Abort()
                LoadC3DObjectList = New String(-1) {}
            End Try
        Catch ex As Exception
            ' A failure before the transaction starts gives the same empty array.
            LoadC3DObjectList = New String(-1) {}
        End Try
    End Function
End Module

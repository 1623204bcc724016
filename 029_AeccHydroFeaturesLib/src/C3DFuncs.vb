' Wraps the Civil 3D .NET API for the active drawing. It reads drawing units, finds or creates
' sites, alignments and profiles by name, prompts for an alignment or surface, gathers sample line
' data, builds a stage storage table, exports stream data to a file and locates bank crossings.
' Top-level routines fetch the active document and open their own OpenCloseTransaction, and
' AddSite, AddProfile, DelProf and AddAlignment first take an AutoWrite document lock. Helpers
' with a ByRef CurTransaction open their result in the caller's transaction and throw on failure,
' while most other routines catch their own failures and report them through the return value.
' ExportHECRASInfo chains GetSampleLineDatas, GetAlignmentEntity and GetAlignmentEntityCoords.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Math

Public Module C3DFuncs
    Public Const HH_HELP_CONTEXT As Integer = &HF&
    Public Const HH_CLOSE_ALL As Integer = &H12&
    Public Const HH_DISPLAY_TOPIC As Integer = &H0&
    Public Const IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT As String = "IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT"
    Public Const IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT As String = "IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT"
    Public Const IDH_AECC_EXTENSION_SST_BASIN_VOLUME As String = "IDH_AECC_EXTENSION_SST_BASIN_VOLUME"
    Public Const IDH_AECC_EXTENSION_SST_DEFINE_BASIN_FROM_ENTITIES As String = "IDH_AECC_SST_DEFINE_BASIN_FROM_ENTITIES"
    Public Const IDH_AECC_SST_DEFINE_BASIN_FROM_ENTERED_DATA As String = "IDH_AECC_SST_DEFINE_BASIN_FROM_ENTERED_DATA"

    '   Numeric variables used for help file window handle
    Public ReportsHH_hWnd As Long
    ''' <summary>
    ''' Public flag held at module level, so it is shared by every part of the program for the whole
    ''' session; it starts out False.
    ''' </summary>
    Public IsUsingBanks As Boolean = False

    ''' <summary>
    ''' Title text passed to the message boxes that SelectAlignment shows.
    ''' </summary>
    Function GetCivilAppName() As String
        GetCivilAppName = My.Resources.AeccHFL_C3DAppName
    End Function

    ''' <summary>
    ''' Label meaning no site. AddAlignment and CreateAlignmentEntity compare a site name against it
    ''' to decide on a siteless alignment, and the other routines compare against the same resource
    ''' directly.
    ''' </summary>
    Function GetNoneName() As String
        GetNoneName = My.Resources.AeccHFL_None
    End Function

    ''' <summary>
    ''' Object kinds handed to LoadC3DObjectList, numbered 0 to 8 in declaration order;
    ''' GetAlignLabelGroup passes kAlignmentLabelSet.
    ''' </summary>
    Public Enum eC3DObjectType
        kSites = 0
        kAlignments
        kAlignmentStyles
        kAlignmentLabelSet
        kSurfaces
        kProfile
        kProfileStyles
        kProfileLabelSet
        kSampleLineGroup
    End Enum

    ''' <summary>
    ''' Only two unit systems are modelled, so GetUnits and GetUnitsString map every drawing unit
    ''' value other than 30 to meters.
    ''' </summary>
    Public Enum eC3DUnitsType
        kFeet = 0
        kMeters
    End Enum

    ' Purpose: This function returns the current units string.
    Function GetUnitsString() As String
        ' Starts from the feet string, which is kept when there is no active document or Civil
        ' document. Only an exception changes the result to an empty string, so a caller can tell
        ' a failed lookup from a real unit name.
        GetUnitsString = My.Resources.AeccHFL_Feet
        '   Find out what units are we working with
        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            If Not doc Is Nothing Then
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                If Not civDoc Is Nothing Then
                    ' Default to feet
                    Dim m_UnitsType As eC3DUnitsType = eC3DUnitsType.kFeet
                    ' The unit comes from the Civil drawing settings' unit zone, read fresh on
                    ' every call, so a change to the drawing settings shows up on the next call.
                    Dim curUnits As Autodesk.Civil.Settings.DrawingUnitType = civDoc.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits

                    ' The test is an exact match on 30: that value keeps feet, and any other
                    ' DrawingUnitType value switches the text to meters. m_UnitsType mirrors the
                    ' choice, but only the string leaves the function.
                    If curUnits = 30 Then
                        m_UnitsType = eC3DUnitsType.kFeet
                    Else
                        m_UnitsType = eC3DUnitsType.kMeters
                        GetUnitsString = My.Resources.AeccHFL_Meters
                    End If
                End If
            End If
        Catch ex As Exception
            GetUnitsString = ""
        End Try
    End Function

    Function GetUnits() As eC3DUnitsType
        ' Same rule as GetUnitsString, except that an exception is swallowed and leaves kFeet, so
        ' this function never signals failure; AddStageStorageTables relies on it to choose the
        ' unit labels.
        GetUnits = eC3DUnitsType.kFeet

        '   Find out what units are we working with
        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            If Not doc Is Nothing Then
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                If Not civDoc Is Nothing Then
                    Dim CurrentUnits As Autodesk.Civil.Settings.DrawingUnitType = civDoc.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits

                    If CurrentUnits <> 30 Then
                        GetUnits = eC3DUnitsType.kMeters
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ' Purpose: Add a new site.  This is only available via the .NET API for
    '  C3D2010
    Function AddSite(ByVal SiteName As String) As Boolean
        ' Returns True whether the site was created or already existed. False comes only from a
        ' null id returned by Site.Create or from an exception at any level.
        AddSite = False

        Try
            ' Site creation changes the database, so the document is locked for writing first.
            ' Every path, including failures, disposes the lock; a new exit path must do the same.
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            '   Lock the active document
            Dim docLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = _
                doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            ' The three nested Try blocks match three cleanup duties. The innermost aborts the
            ' transaction, the middle one covers a failure to start the transaction and only
            ' releases the lock, and the outer one covers failures before any lock exists, such as
            ' having no active document.
            Try
                Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                    doc.TransactionManager.StartOpenCloseTransaction
                Try
                    Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                    '   See if the site exists
                    Dim SiteIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                    Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId
                    Dim aSite As Autodesk.Civil.DatabaseServices.Site

                    Dim bFound As Boolean = False

                    ' Linear scan by exact name that stops at the first match. Each site is opened
                    ' ForRead in trans and stays open until the Commit or Abort below.
                    For Each SiteId In SiteIdColl
                        aSite = trans.GetObject(SiteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                        If aSite.Name = SiteName Then
                            bFound = True
                            Exit For
                        End If
                    Next

                    If Not bFound Then
                        ' Site.Create works through the Civil document rather than through trans,
                        ' so the new site exists even though nothing is opened for it here. A null
                        ' id is the only creation failure reported without an exception.
                        Dim newSiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Autodesk.Civil.DatabaseServices.Site.Create(civDoc, SiteName)

                        If Not newSiteId.IsNull Then
                            AddSite = True
                        End If
                    Else
                        '   The site already exists, return true
                        AddSite = True
                    End If

                    trans.Commit()

                    '   Unlock the Document
                    docLock.Dispose()
                Catch ex As Exception
                    '   Something went wrong - Need to abort the transaction
                    trans.Abort()
                    '   Unlock the Document
                    docLock.Dispose()
                    AddSite = False
                End Try
            Catch ex0 As Exception
                docLock.Dispose()
                AddSite = False
            End Try
        Catch ex As Exception
            AddSite = False
        End Try
    End Function

    ' Purpose: Add a new site.  This finds the object id value of a site name 
    '  or creates a new site if the bForce flag is true.
    Function GetSiteId(ByVal SiteName As String, ByVal bForce As Boolean) As Autodesk.AutoCAD.DatabaseServices.ObjectId
        ' Starts at ObjectId.Null, which is also what every failure returns, so a caller cannot
        ' tell not found from an error.
        GetSiteId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                '   See if the site exists
                Dim SiteIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId
                Dim aSite As Autodesk.Civil.DatabaseServices.Site

                Dim bFound As Boolean = False

                For Each SiteId In SiteIdColl
                    aSite = trans.GetObject(SiteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                    If aSite.Name = SiteName Then
                        bFound = True
                        GetSiteId = SiteId
                        Exit For
                    End If
                Next

                ' Creation happens only when the scan found nothing and bForce is True; with
                ' bForce False a missing site yields ObjectId.Null. For example,
                ' GetSiteId("Basin", True) on a drawing without that site returns the id of the
                ' newly created site.
                If (Not bFound And bForce) Then
                    GetSiteId = Autodesk.Civil.DatabaseServices.Site.Create(civDoc, SiteName)
                End If

                trans.Commit()
            Catch ex As Exception
                trans.Abort()
                GetSiteId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
            End Try
        Catch ex As Exception
            GetSiteId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
        End Try
    End Function

    Function GetSiteEntity(ByVal SiteName As String, ByVal bForce As Boolean, _
                           ByRef CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction, _
                           ByVal kOpenMode As Autodesk.AutoCAD.DatabaseServices.OpenMode) As Autodesk.Civil.DatabaseServices.Site

        ' Looks up a site by name and opens it in the caller's CurTransaction with kOpenMode. Each
        ' candidate's name is read in a short private transaction that is aborted at once, so only
        ' the matching site is ever opened in the caller's transaction. The returned object is
        ' valid only until the caller ends CurTransaction.
        GetSiteEntity = Nothing
        Dim NewSiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId

        Try
            Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

            '   See if the site exists
            Dim SiteIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
            Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId

            Dim bFound As Boolean = False

            For Each SiteId In SiteIdColl
                Dim curSiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId = SiteId

                ' Any failure for one site, including failing to start its probe transaction, is
                ' swallowed by the outer empty Catch, and the scan continues with the next id.
                Try
                    Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

                    Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                        doc.TransactionManager.StartOpenCloseTransaction
                    Try
                        Dim curSiteName As String
                        Dim CurSite As Autodesk.Civil.DatabaseServices.Site = trans.GetObject(curSiteId, _
                                                                                             Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                        curSiteName = CurSite.Name
                        ' Copying Name into curSiteName before the Abort lets the comparison below
                        ' run after the probe transaction has already closed the site.
                        trans.Abort()   '   This releases the site object
                        CurSite = Nothing

                        If curSiteName = SiteName Then
                            bFound = True
                            GetSiteEntity = CurTransaction.GetObject(curSiteId, kOpenMode)
                            Exit For
                        End If
                    Catch ex As Exception
                        trans.Abort()
                    End Try
                Catch ex As Exception
                End Try
            Next

            ' A newly created site is opened ForRead even when kOpenMode asks for ForWrite,
            ' because this path passes OpenMode.ForRead explicitly.
            If (Not bFound And bForce) Then
                NewSiteId = Autodesk.Civil.DatabaseServices.Site.Create(civDoc, SiteName)
                GetSiteEntity = CurTransaction.GetObject(NewSiteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
            End If
        Catch ex As Exception
            GetSiteEntity = Nothing
            ' Failures reach the caller as a new exception carrying this prefix and the original
            ' message, never as a Nothing return.
            Throw New System.Exception("GetSiteEntity(...) failed - " & ex.Message)
        End Try
    End Function

    ' Purpose: Add a new profile to an existing alignment.
    Function AddProfile(ByVal SiteName As String, ByVal AlignmentName As String, ByVal ProfileName As String, _
                        ByVal ProfileStyleName As String, ByVal ProfileLabelSetName As String, ByVal ProfCoords(,) As Double, _
                        ByVal ProfileIndex As Integer, ByVal SectionCount As Integer) As Boolean
        ' Creates a layout profile on the named alignment and fills it with PVIs from ProfCoords.
        ' Column 0 of each row holds the station and column ProfileIndex holds the elevation. The
        ' result is set only when a PVI is added, so a missing alignment or a table with no
        ' nonzero elevation returns the Boolean default False. Any failure aborts, unlocks and
        ' returns False.
        Try
            '   Lock the active document
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = _
                doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            '   Start a transaction
            Try
                Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                    doc.TransactionManager.StartOpenCloseTransaction
                Try
                    Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                    ' GetAlignmentId opens and ends its own transaction. With the none label it
                    ' searches siteless alignments only, and any other site name searches every
                    ' alignment in the drawing. The id therefore only decides whether a profile is
                    ' created at all.
                    Dim AlignmentId As Autodesk.AutoCAD.DatabaseServices.ObjectId = GetAlignmentId(AlignmentName, SiteName)
                    Dim ProfileId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                    If Not AlignmentId.IsNull Then
                        Dim LayerName As String = CoreStuff.GetCurrentLayerName
                        ' CreateByLayout looks the alignment up again by AlignmentName rather than
                        ' by AlignmentId. It places the profile on the layer name that
                        ' CoreStuff.GetCurrentLayerName returns.
                        ProfileId = Autodesk.Civil.DatabaseServices.Profile.CreateByLayout(ProfileName, civDoc, AlignmentName, _
                                                                                           LayerName, ProfileStyleName, ProfileLabelSetName)

                        If Not ProfileId.IsNull Then
                            Dim ProfObj As Autodesk.Civil.DatabaseServices.Profile = trans.GetObject(ProfileId, _
                                                                                                     Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                            Dim offset As Double
                            Dim elev As Double
                            ' Rows are walked from SectionCount - 1 down to 0, and rows whose
                            ' elevation is exactly 0 are skipped. Example: with SectionCount 3,
                            ' ProfileIndex 1 and rows (0, 100), (50, 0), (100, 102), PVIs are
                            ' added at 100/102 and then at 0/100, and the function returns True.
                            For Cnt As Integer = (SectionCount - 1) To 0 Step -1
                                offset = ProfCoords(Cnt, 0)
                                elev = ProfCoords(Cnt, ProfileIndex)

                                If (elev <> 0.0) Then
                                    Dim ProfPVI As Autodesk.Civil.DatabaseServices.ProfilePVI = ProfObj.PVIs.AddPVI(offset, elev)

                                    ' Each added PVI overwrites the result, so the last PVI added
                                    ' decides it.
                                    AddProfile = Not (ProfPVI Is Nothing)
                                End If
                            Next
                        End If
                    End If

                    trans.Commit()

                    '   Unlock the Document
                    DocLock.Dispose()
                Catch ex As Exception
                    '   Something went wrong - Need to abort the transaction
                    trans.Abort()
                    '   Unlock the Document
                    DocLock.Dispose()
                    AddProfile = False
                End Try
            Catch ex0 As Exception
                '   Unlock the Document
                DocLock.Dispose()
                AddProfile = False
            End Try
        Catch ex As Exception
            AddProfile = False
        End Try
    End Function

    ' Purpose: Delete a profile from an existing alignment.
    Sub DelProf(ByVal CSite As String, ByVal Aname As String, ByVal ProfName As String)
        ' Erases every profile with the given name from the named alignment. alpros stays Nothing
        ' until an alignment matches, and that Nothing is what triggers the early exit further
        ' down.
        Dim alpros As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = Nothing

        Try
            '   Lock the active document
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = _
                doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            '   Start a transaction
            Try
                Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                    doc.TransactionManager.StartOpenCloseTransaction
                Try
                    Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                    Dim CurrentSite As Integer = 0

                    '   Go through the site list to find the selected site
                    If Not CSite = My.Resources.AeccHFL_None Then
                        Dim blFound As Boolean = False
                        Dim AllSites As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                        Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                        For Each SiteId In AllSites
                            Dim aSite As Autodesk.Civil.DatabaseServices.Site = trans.GetObject(SiteId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                            Dim sName As String = aSite.Name

                            If sName = CSite Then
                                Dim aline As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = aSite.GetAlignmentIds
                                Dim LineId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                                For Each LineId In aline
                                    Dim TLine As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(LineId, _
                                                                                                             Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                    Dim tName As String = TLine.Name

                                    If tName = Aname Then
                                        alpros = TLine.GetProfileIds
                                        blFound = True
                                        Exit For
                                    End If
                                Next

                                ' blFound carries the inner match outward so the site loop stops
                                ' at the first site holding the alignment.
                                If blFound Then Exit For
                            End If
                        Next
                    Else
                        Dim alines As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSitelessAlignmentIds
                        Dim LineId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                        For Each LineId In alines
                            Dim TLine As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(LineId, _
                                                                                                     Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                            Dim tName As String = TLine.Name

                            If tName = Aname Then
                                alpros = TLine.GetProfileIds
                                Exit For
                            End If
                        Next
                    End If

                    ' No alignment matched, so the transaction is aborted and the lock released
                    ' here. This is needed because Exit Sub bypasses the Commit and Dispose
                    ' further down.
                    If alpros Is Nothing Then
                        trans.Abort()
                        DocLock.Dispose()
                        Exit Sub
                    End If

                    Dim ProfIdVal As Autodesk.AutoCAD.DatabaseServices.ObjectId

                    ' Every profile of the alignment is opened ForWrite, not only the match, and
                    ' each profile whose name equals ProfName is erased, so duplicates are all
                    ' removed. The Commit makes the erasure permanent. Any exception aborts the
                    ' change and is swallowed, so the caller gets no signal either way.
                    For Each ProfIdVal In alpros
                        Dim TProf As Autodesk.Civil.DatabaseServices.Profile = trans.GetObject(ProfIdVal, _
                                                                                               Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                        If TProf.Name = ProfName Then
                            TProf.Erase()
                        End If
                    Next

                    trans.Commit()
                    
                    '   Unlock the Document
                    DocLock.Dispose()
                Catch ex As Exception
                    '   Something went wrong - Need to abort the transaction
                    trans.Abort()
                    '   Unlock the Document
                    DocLock.Dispose()
                End Try
            Catch ex0 As Exception
                '   Unlock the Document
                DocLock.Dispose()
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ' Purpose: Check to see if the named alignment is in the named site.
    Function CheckForAlign(ByVal CSite As String, ByVal AName As String) As Boolean
        ' Read-only twin of DelProf's search: no lock is taken. The result is True only when the
        ' named site, or the siteless set for the none label, holds an alignment of that name.
        CheckForAlign = False
        '   If the site is not in the list, return false
        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                If Not CSite = My.Resources.AeccHFL_None Then

                    Dim AllSites As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSiteIds
                    Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId
                    Dim blFound As Boolean = False

                    For Each SiteId In AllSites
                        Dim aSite As Autodesk.Civil.DatabaseServices.Site = trans.GetObject(SiteId, _
                                                                                           Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        ' Objects that come back as Nothing are skipped instead of ending the
                        ' search.
                        If Not aSite Is Nothing Then
                            Dim sName As String = aSite.Name

                            If sName = CSite Then
                                Dim aline As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = aSite.GetAlignmentIds
                                Dim LineId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                                For Each LineId In aline
                                    Dim TLine As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(LineId, _
                                                                                                              Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                    If Not TLine Is Nothing Then
                                        Dim tName As String = TLine.Name

                                        If tName = AName Then
                                            CheckForAlign = True
                                            Exit For
                                        End If
                                    End If
                                Next

                                ' Leaves the site loop once the inner loop has set the result.
                                If CheckForAlign Then Exit For
                            End If
                        End If
                    Next
                Else
                    Dim alines As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSitelessAlignmentIds
                    Dim LineId As Autodesk.AutoCAD.DatabaseServices.ObjectId

                    For Each LineId In alines
                        Dim TLine As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(LineId, _
                                                                                                  Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                        If Not TLine Is Nothing Then
                            Dim tName As String = TLine.Name

                            If tName = AName Then
                                CheckForAlign = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Committing a transaction that only read objects just closes them; the result is
                ' already set by this point.
                trans.Commit()
            Catch ex As Exception
                '   Something went wrong - Need to abort the transaction
                trans.Abort()
                CheckForAlign = False
            End Try
        Catch ex As Exception
            CheckForAlign = False
        End Try
    End Function

    ' Purpose: Add a new alignment.
    Function AddAlignment(ByVal SiteName As String, ByVal AlignCoords() As Double, ByVal StreamName As String, _
                          ByVal AlignmentStyleName As String, ByVal AlignmentLabelSetName As String) As Boolean
        ' Builds a polyline from the flattened coordinate list and turns it into an alignment
        ' named after StreamName, placed in the given site or left siteless for the none label,
        ' then reverses it. Returns True only when the alignment was created. A failed polyline or
        ' layer lookup still commits and returns False.
        AddAlignment = False

        Try
            '   Lock the active document
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = _
                doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            '   Start a transaction
            Try
                Dim transMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = doc.TransactionManager
                Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                    transMgr.StartOpenCloseTransaction
                Try
                    Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
                    Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                    '   Create a temporary polyline object for the alignment
                    Dim points2d As New Autodesk.AutoCAD.Geometry.Point2dCollection()

                    Dim x As Double = 0
                    Dim y As Double = 0
                    Dim nIndex As Integer
                    Dim lpv As Boolean = False

                    ' AlignCoords holds x, y pairs laid end to end, and lpv flips between reading
                    ' an x and a y, so a point is added after each y. Example: {10, 20, 30, 40,
                    ' 50} yields (10, 20) and (30, 40); a trailing x without a y is dropped.
                    For nIndex = 0 To AlignCoords.Length - 1
                        If lpv Then
                            y = AlignCoords(nIndex)
                            lpv = False
                            Dim pt As New Autodesk.AutoCAD.Geometry.Point2d(x, y)
                            points2d.Add(pt)
                        Else
                            x = AlignCoords(nIndex)
                            lpv = True
                        End If
                    Next

                    ' CreateLWPolyline receives the database and the transaction manager rather
                    ' than trans. A null id means no polyline was made, and therefore no
                    ' alignment.
                    Dim PlineId As Autodesk.AutoCAD.DatabaseServices.ObjectId = CreateLWPolyline(points2d, db, transMgr)

                    If Not PlineId.IsNull Then
                        '   Set the current layer to the alignment's layer name
                        Dim alignLayerId As Autodesk.AutoCAD.DatabaseServices.ObjectId = GetLayerId(StreamName, True, db, transMgr)
                        If Not alignLayerId.IsNull Then
                            db.Clayer = alignLayerId

                            Dim plineOpts As New Autodesk.Civil.DatabaseServices.PolylineOptions()

                            plineOpts.PlineId = PlineId
                            ' EraseExistingEntities removes the temporary polyline once the
                            ' alignment has been built from it. AddCurvesBetweenTangents lets the
                            ' platform insert curves between the polyline's straight segments.
                            plineOpts.EraseExistingEntities = True
                            plineOpts.AddCurvesBetweenTangents = True

                            ' Nothing as the site name makes Alignment.Create build a siteless
                            ' alignment.
                            Dim AName As String = Nothing
                            '   Use the site name unless no site is selected

                            If Not (SiteName = GetNoneName()) Then
                                AName = SiteName
                            End If

                            ' StreamName fills both the alignment name argument and the layer name
                            ' argument.
                            Dim NewAlignId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Autodesk.Civil.DatabaseServices.Alignment.Create(civDoc, _
                                                                                                                                            plineOpts, _
                                                                                                                                            StreamName, _
                                                                                                                                            AName, _
                                                                                                                                            StreamName, _
                                                                                                                                            AlignmentStyleName, _
                                                                                                                                            AlignmentLabelSetName)
                            If Not NewAlignId.IsNull Then
                                Dim NewAlign As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(NewAlignId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                                ' Reversing flips the station direction, so stationing runs from
                                ' the last coordinate pair toward the first.
                                NewAlign.Reverse()
                                AddAlignment = True
                            End If
                        End If
                    End If

                    trans.Commit()

                    '   Unlock the Document
                    DocLock.Dispose()
                Catch ex As Exception
                    '   Something went wrong - Need to abort the transaction
                    trans.Abort()
                    '   Unlock the Document
                    DocLock.Dispose()
                    AddAlignment = False
                End Try
            Catch ex0 As Exception
                '   Unlock the Document
                DocLock.Dispose()
                AddAlignment = False
            End Try
        Catch ex As Exception
            AddAlignment = False
        End Try
    End Function


    ' Purpose: Given an alignment and surface, this function determines the station and elevation
    '  for each grade break in the alignment.  Returns true is successful
    Function GetAlignmentEntityCoords(ByVal AlignmentObj As Autodesk.Civil.DatabaseServices.Alignment, _
                                      ByVal SurfaceObj As Autodesk.Civil.DatabaseServices.Surface, _
                                      ByRef AlignmentCoords() As Double, _
                                      ByRef isAlignReversed As Boolean) As Boolean
        ' Fills AlignmentCoords with four values per alignment entity: the X, Y, surface elevation
        ' and station of the entity's start point, taken in order of rising start station. Four
        ' more values follow for the end point of the last entity. Example: 3 entities give 16
        ' values, indices 0 to 11 for the starts and 12 to 15 for the end. isAlignReversed comes
        ' from AlignDirection.
        GetAlignmentEntityCoords = False

        Try
            Dim nIndex As Integer
            Dim nIndex2 As Integer

            '   Get the grade break information for the Alignment
            Dim entityColl As Autodesk.Civil.DatabaseServices.AlignmentEntityCollection = _
                AlignmentObj.Entities
            ' An upper bound of Count * 4 + 3 gives Count * 4 + 4 slots. ReDim without Preserve
            ' discards whatever array the caller passed in.
            ReDim AlignmentCoords(entityColl.Count * 4 + 3)
            '   Find out if the alignment is in reverse direction
            isAlignReversed = AlignDirection(AlignmentObj)

            Dim selectedEntitiesViaStart(entityColl.Count - 1) As Autodesk.Civil.DatabaseServices.AlignmentEntity
            Dim startStations(entityColl.Count - 1) As Double
            ' FirstEntity is capped at Count and lowered by one to form a collection index; for
            ' example, FirstEntity 5 with 3 entities gives index 2. With no entities,
            ' startStations(0) below throws and the function returns False.
            Dim firstEntityIndex As Integer = Min((AlignmentObj.Entities.FirstEntity), entityColl.Count) - 1

            startStations(0) = entityColl.Item(firstEntityIndex).Item(0).StartStation
            selectedEntitiesViaStart(0) = entityColl.Item(firstEntityIndex)

            ' Ordering pass: each slot takes the entity whose start station is the smallest value
            ' above the previous slot's, and the first entity is never reused. Example: start
            ' stations 0 (first), 300 and 100 put index 2 at 100 into slot 1 and index 1 at 300
            ' into slot 2. When no candidate qualifies, index 0 and EndingStation are recorded.
            For nIndex = 1 To entityColl.Count - 1
                Dim currentStartStation As Double = AlignmentObj.EndingStation
                Dim currentEntityIndex As Integer = 0

                For nIndex2 = 0 To entityColl.Count - 1
                    If nIndex2 <> firstEntityIndex Then
                        Dim compareStartStation As Double = entityColl.Item(nIndex2).Item(0).StartStation

                        ' A candidate must start after the previous slot's station and no later
                        ' than the best found so far, which begins at the alignment's
                        ' EndingStation.
                        If compareStartStation <= currentStartStation And compareStartStation > startStations(nIndex - 1) Then
                            currentStartStation = compareStartStation
                            currentEntityIndex = nIndex2
                        End If
                    End If
                Next

                selectedEntitiesViaStart(nIndex) = entityColl.Item(currentEntityIndex)
                startStations(nIndex) = currentStartStation
            Next

            '   First add the first grade break
            Dim GradeBreakCnt As Integer = 0
            Dim GradeBreakIndex As Integer = 0
            Dim AlignmentEntity As Autodesk.Civil.DatabaseServices.AlignmentEntity = Nothing

            ' When this For loop ends, GradeBreakIndex holds Count * 4, which is exactly where the
            ' end-point quadruple is written below; for 3 entities it is 12.
            For GradeBreakIndex = 0 To (entityColl.Count * 4 - 1) Step 4
                AlignmentEntity = selectedEntitiesViaStart(GradeBreakCnt)

                AlignmentCoords(GradeBreakIndex) = Round(AlignmentEntity.Item(0).StartPoint.X, 2)
                AlignmentCoords(GradeBreakIndex + 1) = Round(AlignmentEntity.Item(0).StartPoint.Y, 2)
                ' Elevation is sampled at the rounded X and Y, not at the exact start point; a
                ' point off the surface keeps elevation 0.
                AlignmentCoords(GradeBreakIndex + 2) = ElevationOrZero(SurfaceObj, AlignmentCoords(GradeBreakIndex), _
                                                                       AlignmentCoords(GradeBreakIndex + 1))

                Dim Station As Double
                Dim Offset As Double

                ' The station is measured from the unrounded start point and only then rounded;
                ' Offset is discarded.
                AlignmentObj.StationOffset(AlignmentEntity.Item(0).StartPoint.X, AlignmentEntity.Item(0).StartPoint.Y, Station, _
                                           Offset)
                AlignmentCoords(GradeBreakIndex + 3) = Round(Station, 2)
                GradeBreakCnt = GradeBreakCnt + 1
            Next

            ' AlignmentEntity still refers to the last entity in start-station order, so the end
            ' point of its first sub-entity closes the list.
            AlignmentCoords(GradeBreakIndex) = Round(AlignmentEntity.Item(0).EndPoint.X, 2)
            AlignmentCoords(GradeBreakIndex + 1) = Round(AlignmentEntity.Item(0).EndPoint.Y, 2)
            AlignmentCoords(GradeBreakIndex + 2) = ElevationOrZero(SurfaceObj, AlignmentCoords(GradeBreakIndex), _
                                                                   AlignmentCoords(GradeBreakIndex + 1))


            Dim Station2 As Double
            Dim Offset2 As Double
            AlignmentObj.StationOffset(AlignmentEntity.Item(0).EndPoint.X, AlignmentEntity.Item(0).EndPoint.Y, Station2, _
                                       Offset2)
            AlignmentCoords(GradeBreakIndex + 3) = Round(Station2, 2)
            GetAlignmentEntityCoords = True
        Catch ex As Exception
            ' Any failure returns False, leaving AlignmentCoords partly written and
            ' isAlignReversed already set.
            Dim errMsg As String = "GetAlignmentEntityCoords(...) failed - " & ex.Message
            GetAlignmentEntityCoords = False
        End Try
    End Function

    ' The surface elevation at X, Y to two decimals; 0 where the reach runs off the surface.
    Private Function ElevationOrZero(ByVal SurfaceObj As Autodesk.Civil.DatabaseServices.Surface, _
                                     ByVal X As Double, ByVal Y As Double) As Double
        ' Only PointNotOnEntityException becomes 0. Any other exception propagates, and inside
        ' GetAlignmentEntityCoords that makes the whole call return False. Math.Round with two
        ' digits uses the default round-half-to-even rule at exact midpoints.
        Try
            ElevationOrZero = Round(SurfaceObj.FindElevationAtXY(X, Y), 2)
        Catch ex As Autodesk.Civil.PointNotOnEntityException
            ElevationOrZero = 0.0
        End Try
    End Function

    Function AlignDirection(ByVal alignment As Autodesk.Civil.DatabaseServices.Alignment) As Boolean

        ' Reports a reversed alignment when its first entity number exceeds its last, after both
        ' are capped at Entities.Count. Example: First 4, Last 1 and Count 3 cap First to 3, and 3
        ' > 1 gives True. If both exceed Count they cap to the same value, and the result is
        ' False.
        Dim firstEntityNum As Integer = alignment.Entities.FirstEntity
        Dim lastEntityNum As Integer = alignment.Entities.LastEntity

        If firstEntityNum > alignment.Entities.Count Then firstEntityNum = alignment.Entities.Count
        If lastEntityNum > alignment.Entities.Count Then lastEntityNum = alignment.Entities.Count

        AlignDirection = firstEntityNum > lastEntityNum
    End Function


    Function GetAlignLabelGroup() As String
        Dim strArray() As String
        ' Takes the first name LoadC3DObjectList returns for alignment label sets. An empty string
        ' comes back when the list is Nothing or empty.
        GetAlignLabelGroup = ""
        strArray = LoadC3DObjectList(eC3DObjectType.kAlignmentLabelSet, Nothing, Nothing)

        If Not strArray Is Nothing Then
            If strArray.Length > 0 Then
                GetAlignLabelGroup = strArray(0)
            End If
        End If
    End Function

    ' Purpose: Select an alignment in the drawing.  This function returns true if a alignment 
    '   is selected and returns the name of the selected alignment.
    Function SelectAlignment(PromptString As String, ByRef AlignmentName As String, ByRef SiteName As String, ByRef Emsg As String) As Boolean
        ' Outputs are cleared first, so a cancel leaves empty names and False. The While loop
        ' keeps prompting after an empty, multiple or failed pick, and ends only on a good pick, a
        ' cancel or an exception.
        SelectAlignment = False
        AlignmentName = ""
        SiteName = ""

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor

                '   Only alignments can be selected
                Dim selTypeVal As New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "AECC_ALIGNMENT")
                ' DxfCode.Start with AECC_ALIGNMENT restricts the pick to alignment entities, so
                ' the object opened below can be assigned to an Alignment variable.
                Dim filterlist() As Autodesk.AutoCAD.DatabaseServices.TypedValue = New Autodesk.AutoCAD.DatabaseServices.TypedValue(0) {selTypeVal}

                Dim selFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filterlist)

                '   Set the initial options for user's selection
                Dim selOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
                '   Set the prompt string to ask the user to select the alignment
                selOptions.MessageForAdding = PromptString
                '   Set the single option so only a single selection can occur
                selOptions.SingleOnly = True

                Dim bVal As Boolean = False

                While (bVal = False)
                    '   Get Entities from the user
                    Dim selOnScreenRes As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = ed.GetSelection(selOptions, selFilter)
                    Dim selStatus As Autodesk.AutoCAD.EditorInput.PromptStatus = selOnScreenRes.Status

                    If selStatus = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                        Dim ssObj As Autodesk.AutoCAD.EditorInput.SelectionSet = selOnScreenRes.Value

                        ' Only a count of exactly one is accepted. SingleOnly normally ensures
                        ' that, and the other branches show a message and prompt again.
                        If ssObj.Count < 2 And ssObj.Count > 0 Then
                            Dim selObj As Autodesk.AutoCAD.EditorInput.SelectedObject = ssObj(0)
                            Dim selId As Autodesk.AutoCAD.DatabaseServices.ObjectId = selObj.ObjectId

                            ' A null id leaves bVal False, so the prompt repeats without a
                            ' message.
                            If Not selId.IsNull Then
                                Dim alignObj As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(selId, _
                                                                                                           Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                AlignmentName = alignObj.Name
                                ' SiteNameFromAlignment opens the site in this same transaction
                                ' and throws on failure, which the Catch below turns into False.
                                SiteName = SiteNameFromAlignment(alignObj, trans)

                                SelectAlignment = True
                                bVal = True
                            End If
                        ElseIf ssObj.Count = 0 Then
                            '"No alignments selected."
                            MsgBox(My.Resources.AeccHFL_NoAlignmentsSelected, MsgBoxStyle.Exclamation, GetCivilAppName)
                        Else
                            '"More than on alignment is selected."
                            MsgBox(My.Resources.AeccHFL_MoreThanOneAlignmentSelected, MsgBoxStyle.Exclamation, GetCivilAppName)
                        End If
                    ElseIf selStatus = Autodesk.AutoCAD.EditorInput.PromptStatus.Cancel Then
                        ' Cancel ends the loop with SelectAlignment still False. Any other status
                        ' falls through to the message and another prompt.
                        bVal = True
                    Else
                        '"No alignments selected."
                        MsgBox(My.Resources.AeccHFL_NoAlignmentsSelected, MsgBoxStyle.Exclamation, GetCivilAppName)
                    End If
                End While

                trans.Commit()
            Catch ex As Exception
                trans.Abort()
                SelectAlignment = False
            End Try
        Catch ex As Exception
            SelectAlignment = False
        End Try
    End Function

    Function CreateAlignmentEntity(ByVal SiteName As String, ByVal PlineId As Autodesk.AutoCAD.DatabaseServices.ObjectId, _
                                   ByVal AlignmentName As String, ByVal AlignmentStyleName As String, _
                                   ByVal AlignmentLabelSetName As String, ByVal LayerName As String, _
                                   ByRef CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction) _
                                   As Autodesk.Civil.DatabaseServices.Alignment

        ' Builds an alignment from the polyline PlineId in SiteName, or siteless for the none
        ' label, and opens it ForWrite in the caller's transaction. A null PlineId returns Nothing
        ' without an exception. Because EraseExistingEntities removes the source polyline, in
        ' CreateBanks the user's selected bank object is replaced by the new alignment.
        CreateAlignmentEntity = Nothing

        If Not PlineId.IsNull Then
            '   Now add the alignment
            Try
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                Dim plineOpts As New Autodesk.Civil.DatabaseServices.PolylineOptions()

                plineOpts.PlineId = PlineId
                plineOpts.EraseExistingEntities = True
                plineOpts.AddCurvesBetweenTangents = True

                Dim AName As String = Nothing
                '   Use the site name unless no site is selected

                If Not (SiteName = GetNoneName()) Then
                    AName = SiteName
                End If

                Dim NewAlignId As Autodesk.AutoCAD.DatabaseServices.ObjectId = _
                    Autodesk.Civil.DatabaseServices.Alignment.Create(civDoc, plineOpts, AlignmentName, _
                                                                     AName, LayerName, AlignmentStyleName, AlignmentLabelSetName)

                ' A null id from Alignment.Create returns Nothing instead of throwing.
                If Not NewAlignId.IsNull Then
                    CreateAlignmentEntity = CurTransaction.GetObject(NewAlignId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                End If
            Catch ex As Exception
                CreateAlignmentEntity = Nothing
                ' Failures are rethrown with a prefixed message, so a caller sees an exception
                ' rather than Nothing.
                Throw New System.Exception("GetAlignmentEntity(...) failed - " & ex.Message)
            End Try
        End If
    End Function

    Function GetAlignmentEntity(ByVal AlignName As String, ByVal SiteName As String, _
                                ByRef CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction, _
                                ByVal kOpenMode As Autodesk.AutoCAD.DatabaseServices.OpenMode) As Autodesk.Civil.DatabaseServices.Alignment
        ' Finds an alignment by name and opens it in the caller's transaction with kOpenMode, or
        ' returns Nothing. The none label searches siteless alignments. Any other site name
        ' searches that site's alignments, and if the site is missing the search falls back to
        ' every alignment in the drawing.
        GetAlignmentEntity = Nothing

        Try
            Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

            Dim AlignIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = Nothing

            If SiteName = My.Resources.AeccHFL_None Then
                AlignIdColl = civDoc.GetSitelessAlignmentIds
            Else
                ' bForce is False here, so a missing site is never created by this lookup.
                Dim ImportSite As Autodesk.Civil.DatabaseServices.Site = GetSiteEntity(SiteName, False, CurTransaction, _
                                                                                       Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                If Not ImportSite Is Nothing Then
                    AlignIdColl = ImportSite.GetAlignmentIds
                Else
                    AlignIdColl = civDoc.GetAlignmentIds
                End If
            End If

            Dim alignId As Autodesk.AutoCAD.DatabaseServices.ObjectId

            ' Each name is read in a throwaway transaction that is committed at once, so only the
            ' match is opened in CurTransaction. An id that fails to open is skipped by the empty
            ' Catch, and the scan continues.
            For Each alignId In AlignIdColl
                Dim curAlignId As Autodesk.AutoCAD.DatabaseServices.ObjectId = alignId

                Try
                    Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
                    Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = doc.TransactionManager.StartOpenCloseTransaction

                    Try
                        Dim curAlign As Autodesk.Civil.DatabaseServices.Alignment = trans.GetObject(curAlignId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        Dim curAlignName As String = curAlign.Name

                        trans.Commit()
                        curAlign = Nothing

                        If curAlignName = AlignName Then
                            curAlign = CurTransaction.GetObject(curAlignId, kOpenMode)
                            GetAlignmentEntity = curAlign
                            Exit For
                        End If
                    Catch ex As Exception
                        trans.Abort()
                    End Try
                Catch ex As Exception
                End Try
            Next
        Catch ex1 As Exception
            GetAlignmentEntity = Nothing
            Throw New System.Exception("GetAlignmentEntity(...) failed - " & ex1.Message)
        End Try
    End Function

    '   Get the alignment object ID
    Function GetAlignmentId(ByVal AlignName As String, ByVal SiteName As String) As Autodesk.AutoCAD.DatabaseServices.ObjectId
        ' Returns the id of the first alignment named AlignName, or ObjectId.Null when none
        ' matches or anything fails. Unlike GetAlignmentEntity, a real site name does not narrow
        ' the search: every alignment in the drawing is scanned.
        GetAlignmentId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                Dim AlignIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = Nothing

                If SiteName = My.Resources.AeccHFL_None Then
                    AlignIdColl = civDoc.GetSitelessAlignmentIds
                Else
                    AlignIdColl = civDoc.GetAlignmentIds
                End If

                Dim alignId As Autodesk.AutoCAD.DatabaseServices.ObjectId
                Dim Align As Autodesk.Civil.DatabaseServices.Alignment

                For Each alignId In AlignIdColl
                    Align = trans.GetObject(alignId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                    Dim tAlignName As String = Align.Name

                    If tAlignName = AlignName Then
                        GetAlignmentId = alignId
                        Exit For
                    End If
                Next

                trans.Commit()
            Catch ex As Exception
                '   Something went wrong - Need to abort the transaction
                trans.Abort()
                GetAlignmentId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
            End Try
        Catch ex As Exception
            GetAlignmentId = Autodesk.AutoCAD.DatabaseServices.ObjectId.Null
        End Try
    End Function

    '   Get the sample line names associated with the selected alignment and sample line group
    Function GetSampleLineNames(ByVal SiteName As String, ByVal AlignName As String, ByVal SampleLineGroupName As String) As String()
        ' Returns the names of the sample lines in the named group of the named alignment. There
        ' are three outcomes: the names; Nothing when the alignment or group is not found; and a
        ' zero-length array after a failure.
        GetSampleLineNames = Nothing

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                '   Get the alignment object ID
                Dim alignEntity As Autodesk.Civil.DatabaseServices.Alignment = GetAlignmentEntity(AlignName, SiteName, _
                                                                                                  trans, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                If Not alignEntity Is Nothing Then
                    Dim curAlignName As String = alignEntity.Name

                    If curAlignName = AlignName Then
                        '   Find the sample line group info
                        Dim sampLineGrpColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = alignEntity.GetSampleLineGroupIds

                        '   Go through each sample line group to find the desired sample line group name
                        Dim sampGrpObjID As Autodesk.AutoCAD.DatabaseServices.ObjectId

                        For Each sampGrpObjID In sampLineGrpColl
                            Dim ID As Autodesk.AutoCAD.DatabaseServices.ObjectId = sampGrpObjID
                            Dim sampleLineGroup As Autodesk.Civil.DatabaseServices.SampleLineGroup = trans.GetObject(ID, _
                                                                                                                     Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                            If sampleLineGroup.Name = SampleLineGroupName Then
                                '   Get the sample lines associated with this sample line group
                                Dim sampLineColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = sampleLineGroup.GetSampleLineIds
                                Dim SampLineCnt As Integer = sampLineColl.Count

                                ' ReDim sizes the function's own return value, and sampLineNames
                                ' refers to that same array, so writes through it fill the result.
                                ' An entry whose id is null stays Nothing.
                                ReDim GetSampleLineNames(SampLineCnt - 1)
                                Dim sampLineNames() As String = GetSampleLineNames

                                For Cnt As Integer = 0 To (SampLineCnt - 1)
                                    Dim sampLineObjId As Autodesk.AutoCAD.DatabaseServices.ObjectId = sampLineColl.Item(Cnt)

                                    If Not sampLineObjId.IsNull Then
                                        Dim sampleLine As Autodesk.Civil.DatabaseServices.SampleLine = trans.GetObject(sampLineObjId, _
                                                                                                                       Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                        sampLineNames(Cnt) = sampleLine.Name
                                    End If
                                Next
                                ' Only the first group with a matching name is read.
                                Exit For
                            End If
                        Next
                    End If
                End If

                trans.Commit()
            Catch ex As Exception
                '   Something went wrong - Need to abort the transaction
                trans.Abort()
                ReDim GetSampleLineNames(-1)
            End Try
        Catch ex As Exception
            ReDim GetSampleLineNames(-1)
        End Try
    End Function

    ''' <summary>
    ''' Plain 3D point copied from a sample line vertex's location.
    ''' </summary>
    Structure PointData
        Public m_X As Double
        Public m_Y As Double
        Public m_Z As Double
    End Structure

    ''' <summary>
    ''' One point of a section, with the offset taken from the section point's X and the elevation
    ''' from its Y.
    ''' </summary>
    Structure SectionPointLocation
        Public m_Offset As Double
        Public m_Elevation As Double
    End Structure

    ''' <summary>
    ''' Wrapper around the section's point list. As a Structure it is copied by value, but the List
    ''' inside is a reference, so copies share the same points.
    ''' </summary>
    Structure SectionData
        Public m_Points As System.Collections.Generic.List(Of SectionPointLocation)
    End Structure

    ''' <summary>
    ''' Everything GetSampleLineDatas gathers for one sample line. CreateBanks uses the first and
    ''' last entries of m_Vertices as the line's ends and m_SampleLineObjectId to reopen the line.
    ''' </summary>
    Structure SampleLineData
        Public m_SampleLineName As String
        Public m_SampleLineObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Public m_SourceSurfaceName As String
        Public m_Station As Double
        Public m_Section As SectionData
        Public m_Vertices As System.Collections.Generic.List(Of PointData)
    End Structure

    '   Get the sample line data associated with the selected alignment, sample line group, and surface
    Function GetSampleLineDatas(ByVal SiteName As String, ByVal AlignName As String, ByVal SampleLineGroupName As String, _
                                ByVal SurfName As String, ByRef SampleLineDatas() As SampleLineData) As Boolean
        ' Collects, for the named group of the named alignment, each sample line's name, id,
        ' station, vertices and its section on the named surface. Returns True when at least one
        ' sample line was filled.
        GetSampleLineDatas = False

        '   Initialize the sample line data array
        ReDim SampleLineDatas(-1)

        ' Because the array is reset before anything else, every failure leaves the caller with an
        ' empty array rather than with its earlier contents.
        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
                ' GetAlignmentEntity below may return Nothing. Calling GetSampleLineGroupIds on it
                ' then throws, which ends in the Catch with False and an empty array.
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument

                '   Get the alignment object ID
                Dim alignEntity As Autodesk.Civil.DatabaseServices.Alignment = GetAlignmentEntity(AlignName, SiteName, _
                                                                                                  trans, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                '   Find the sample line group info
                Dim sampLineGrpColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = alignEntity.GetSampleLineGroupIds

                '   Go through each sample line group to find the desired sample line group name
                Dim sampGrpObjID As Autodesk.AutoCAD.DatabaseServices.ObjectId

                For Each sampGrpObjID In sampLineGrpColl
                    Dim ID As Autodesk.AutoCAD.DatabaseServices.ObjectId = sampGrpObjID
                    Dim sampleLineGroup As Autodesk.Civil.DatabaseServices.SampleLineGroup = trans.GetObject(ID, _
                                                                                                             Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    If sampleLineGroup.Name = SampleLineGroupName Then
                        '   Get the sample lines associated with this sample line group
                        Dim sampLineColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = sampleLineGroup.GetSampleLineIds
                        Dim SampLineCnt As Integer = sampLineColl.Count

                        ' The array gets one slot per sample line in the group. A line with a null
                        ' id or no section on the surface leaves its slot as an empty
                        ' SampleLineData whose name and lists are Nothing, so consumers of the
                        ' array must allow for such entries.
                        ReDim SampleLineDatas(SampLineCnt - 1)

                        ' The GetSectionDataSet* functions throw an error when invoked on a sample line with no section data,
                        '   so the section is read through the GetSectionId function of the sample line. Sample lines that
                        '   have no section of the filtered surface are skipped by checking for a valid Section Id.

                        For Cnt As Integer = 0 To (SampLineCnt - 1)
                            Dim sampLineObjId As Autodesk.AutoCAD.DatabaseServices.ObjectId = sampLineColl.Item(Cnt)

                            If Not sampLineObjId.IsNull Then
                                Dim SampLineObj As Autodesk.Civil.DatabaseServices.SampleLine = trans.GetObject(sampLineObjId, _
                                                                                                                Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                ' The surface id list is fetched again for every sample line, and
                                ' the first surface whose Name equals SurfName is used.
                                Dim SurfObjectIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSurfaceIds

                                For Each surfId As Autodesk.AutoCAD.DatabaseServices.ObjectId In SurfObjectIdColl
                                    Dim SurfObj As Autodesk.Civil.DatabaseServices.Surface = trans.GetObject(surfId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                    If SurfObj.Name = SurfName Then
                                        Dim SectionId As Autodesk.AutoCAD.DatabaseServices.ObjectId = SampLineObj.GetSectionId(surfId)

                                        '   If the Id is Null then this sample line does not contain a section of the selected surface so we're not doing anything with it.
                                        If SectionId.IsNull Then Exit For

                                        ' The Exit For above leaves only the surface loop, so the
                                        ' scan moves on to the next sample line.
                                        Dim SectionObj As Autodesk.Civil.DatabaseServices.Section = trans.GetObject(SectionId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                        Dim SampleLineData1 As New SampleLineData
                                        Dim thePoint As PointData
                                        Dim thePointLoc As SectionPointLocation
                                        Dim Pt3d As Autodesk.AutoCAD.Geometry.Point3d

                                        With SampleLineData1
                                            .m_SampleLineName = SampLineObj.Name
                                            .m_SampleLineObjectId = sampLineObjId
                                            .m_SourceSurfaceName = SurfName
                                            .m_Station = SampLineObj.Station

                                            .m_Section = New SectionData
                                            .m_Vertices = New System.Collections.Generic.List(Of PointData)

                                            ' Get all the vertices first
                                            Dim sampleVtxColl As Autodesk.Civil.DatabaseServices.SampleLineVertexCollection = SampLineObj.Vertices
                                            Dim aVtx As Autodesk.Civil.DatabaseServices.SampleLineVertex

                                            ' Vertices are kept in collection order; CreateBanks
                                            ' treats the first and last of them as the line's two
                                            ' ends.
                                            For Each aVtx In sampleVtxColl
                                                thePoint = New PointData
                                                Pt3d = aVtx.Location

                                                thePoint.m_X = Pt3d.X
                                                Pt3d = aVtx.Location
                                                thePoint.m_Y = Pt3d.Y
                                                Pt3d = aVtx.Location
                                                thePoint.m_Z = Pt3d.Z

                                                .m_Vertices.Add(thePoint)
                                            Next
                                            '   Now the section point and offset locations
                                            .m_Section.m_Points = New System.Collections.Generic.List(Of SectionPointLocation)

                                            Dim sectionPointColl As Autodesk.Civil.DatabaseServices.SectionPointCollection = SectionObj.SectionPoints
                                            Dim aSectionPoint As Autodesk.Civil.DatabaseServices.SectionPoint

                                            For Each aSectionPoint In sectionPointColl
                                                thePointLoc = New SectionPointLocation
                                                Pt3d = aSectionPoint.Location

                                                ' The section point's X is stored as the offset
                                                ' across the line and its Y as the elevation.
                                                thePointLoc.m_Offset = Pt3d.X
                                                Pt3d = aSectionPoint.Location
                                                thePointLoc.m_Elevation = Pt3d.Y

                                                .m_Section.m_Points.Add(thePointLoc)
                                            Next
                                        End With

                                        ' Filling slot Cnt keeps each line at its index within the
                                        ' group, and one filled line is enough to return True.
                                        SampleLineDatas(Cnt) = SampleLineData1
                                        GetSampleLineDatas = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' Only the first group whose name matches is processed.
                        Exit For
                    End If
                Next

                trans.Commit()
            Catch ex As Exception
                '   Something went wrong - Need to abort the transaction
                trans.Abort()
                GetSampleLineDatas = False
            End Try
        Catch ex As Exception
            GetSampleLineDatas = False
        End Try
    End Function

    '   Given an alignment object id value, find its site and then return that site's name
    Function SiteNameFromAlignment(ByVal Align As Autodesk.Civil.DatabaseServices.Alignment, _
                            ByRef CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction) As String
        ' Returns the none label for a siteless alignment or a null SiteId. Otherwise it returns
        ' the site's name, read through the caller's transaction, which keeps the site open until
        ' that transaction ends. An exception is rethrown with a prefix.
        SiteNameFromAlignment = My.Resources.AeccHFL_None

        Try
            '   Get the site object ID
            Dim bSiteLess As Boolean = Align.IsSiteless

            If Not bSiteLess Then
                Dim SiteId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Align.SiteId

                If Not SiteId.IsNull Then
                    Dim Site As Autodesk.Civil.DatabaseServices.Site = CurTransaction.GetObject(SiteId, _
                                                                                                Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    SiteNameFromAlignment = Site.Name
                End If
            End If
        Catch ex As Exception
            SiteNameFromAlignment = ""
            Throw New System.Exception("SiteNameFromAlignment(...) failed - " & ex.Message)
        End Try
    End Function

    Function SelectSurface(PromptString As String, ByRef SurfaceName As String, ByRef Emsg As String) As Boolean
        ' Unlike SelectAlignment, every branch sets bVal, so the While body runs once and a bad
        ' pick returns False with the reason in Emsg. A cancel also lands in the last branch and
        ' reports that no surface was selected. Emsg is written only on failure.
        SelectSurface = False
        SurfaceName = ""

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                doc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database
                Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor

                '   Only TIN surfaces can be selected
                Dim selTypeVal As New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "AECC_TIN_SURFACE")
                Dim filterlist() As Autodesk.AutoCAD.DatabaseServices.TypedValue = New Autodesk.AutoCAD.DatabaseServices.TypedValue(0) {selTypeVal}

                Dim selFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filterlist)

                '   Set the initial options for user's selection
                Dim selOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
                '   Set the prompt string to ask the user to select the surface
                selOptions.MessageForAdding = PromptString
                '   Set the single option so only a single selection can occur
                selOptions.SingleOnly = True

                Dim bVal As Boolean = False

                While (bVal = False)
                    '   Get Entities from the user
                    Dim selOnScreenRes As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = ed.GetSelection(selOptions, selFilter)
                    Dim selStatus As Autodesk.AutoCAD.EditorInput.PromptStatus = selOnScreenRes.Status

                    If selStatus = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                        Dim ssObj As Autodesk.AutoCAD.EditorInput.SelectionSet = selOnScreenRes.Value

                        If ssObj.Count < 2 And ssObj.Count > 0 Then

                            Dim selObj As Autodesk.AutoCAD.EditorInput.SelectedObject = ssObj(0)
                            Dim selId As Autodesk.AutoCAD.DatabaseServices.ObjectId = selObj.ObjectId

                            If Not selId.IsNull Then
                                Dim surfObj As Autodesk.Civil.DatabaseServices.Surface = trans.GetObject(selId, _
                                                                                                         Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                SurfaceName = surfObj.Name

                                SelectSurface = True
                                bVal = True
                            End If
                        ElseIf ssObj.Count = 0 Then
                            ' Emsg receives the reason and bVal ends the loop, so whether to ask
                            ' again is left to the caller.
                            Emsg = My.Resources.AeccHFL_NoSurfacesSelected
                            bVal = True
                        Else
                            Emsg = My.Resources.AeccHFL_MoreThanOneSurfaceSelected
                            bVal = True
                        End If
                    Else
                        '"No surfaces selected."
                        Emsg = My.Resources.AeccHFL_NoSurfacesSelected
                        bVal = True
                    End If
                End While

                trans.Commit()
            Catch ex As Exception
                trans.Abort()
                SelectSurface = False
            End Try
        Catch ex As Exception
            SelectSurface = False
        End Try
    End Function

    '   This function finds the surface entity with the given name
    Function GetSurfaceEntity(ByVal SurfaceName As String, _
                            ByRef CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction) As Autodesk.Civil.DatabaseServices.Surface
        ' Opens each surface ForRead in the caller's transaction until one named SurfaceName is
        ' found. The surfaces checked before it stay open there too, until the caller commits or
        ' aborts. Returns Nothing when none matches and rethrows any failure with a prefix.
        GetSurfaceEntity = Nothing

        Try
            Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
            Dim SurfIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSurfaceIds
            Dim surfaceId As Autodesk.AutoCAD.DatabaseServices.ObjectId

            For Each surfaceId In SurfIdColl
                Dim surf As Autodesk.Civil.DatabaseServices.Surface = CurTransaction.GetObject(surfaceId, _
                                                                                               Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                If surf.Name = SurfaceName Then
                    GetSurfaceEntity = surf
                    Exit For
                End If
            Next
        Catch ex As Exception
            GetSurfaceEntity = Nothing
            Throw New System.Exception("GetSurfaceEntity(...) failed - " & ex.Message)
        End Try
    End Function

    '   This function determines the number of surfaces in the drawing
    Function GetSurfaceCount() As Integer
        ' Counts the surface ids in the Civil document; the transaction plays no part in the
        ' count. A failure returns 0, the same value as a drawing with no surfaces.
        GetSurfaceCount = 0

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = doc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
                Dim SurfIdColl As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection = civDoc.GetSurfaceIds

                GetSurfaceCount = SurfIdColl.Count
                trans.Commit()
            Catch ex As Exception
                trans.Abort()
                GetSurfaceCount = 0
            End Try
        Catch ex As Exception
            GetSurfaceCount = 0
        End Try
    End Function

    '  Enum to select the type of stage storage table to add
    Public Enum eC3DStorageTableType
        ''' <summary>
        ''' Values run from 0 to 3; AddStageStorageTables takes one of them as kTableType.
        ''' </summary>
        kStorageTableNone = 0
        kStorageTableAverage
        kStorageTableConic
        kStorageTableBoth
    End Enum

    Function AddStageStorageTables(ByVal kTableType As eC3DStorageTableType, ByVal RowDatas As System.Collections.Generic.List(Of RowData)) As Boolean
        ' Asks the user for an insertion point, then builds a titled table of RowDatas under seven
        ' column headers, with unit labels taken from GetUnits, and hands it to CreateTable. A
        ' declined pick returns False and creates no table.
        AddStageStorageTables = False

        Try
            '   Set the point to insert the table
            Dim Emsg As String = My.Resources.AeccHFL_PickPointForTable
            Dim p1 As New Autodesk.AutoCAD.Geometry.Point3d()
            Dim val As Boolean = GetPickPoint(Emsg, p1)

            If val Then

                Dim uDim As String = ""
                Dim uAreaDim As String = ""
                Dim uVolumeDim As String = ""
                ' The unit labels follow GetUnits, which answers kFeet whenever the units cannot
                ' be read.
                Dim m_UnitsType As eC3DUnitsType = GetUnits()

                Select Case m_UnitsType
                    Case eC3DUnitsType.kFeet
                        uDim = My.Resources.AeccHFL_ft
                        uAreaDim = My.Resources.AeccHFL_sq_ft
                        uVolumeDim = My.Resources.AeccHFL_cu_ft
                    Case eC3DUnitsType.kMeters
                        uDim = My.Resources.AeccHFL_m
                        uAreaDim = My.Resources.AeccHFL_sq_m
                        uVolumeDim = My.Resources.AeccHFL_cu_m
                End Select

                '   Create the table object
                Dim tdata As New TableData

                tdata.m_Location = p1
                tdata.m_Title = My.Resources.AeccHFL_StageStorageTable
                tdata.m_TitleHeight = 6
                tdata.m_TitleAlignment = eCellAlignment.kMiddleCenter
                tdata.m_HeaderRowHeight = 5
                tdata.m_RowDatas = RowDatas
                tdata.m_HeaderDatas = New System.Collections.Generic.List(Of HeaderData)
                
                ' A column's width is the length of its longest text line times this factor.
                ' Example: lines of 7, 9 and 7 characters give 9 * 5.5 = 49.5.
                Dim fCoeffVal As Double = 5.5

                ' Cnt 0 to 6 builds the seven headers in order: elevation, area, depth, then
                ' incremental and total volumes for the average end method and for the conic
                ' method. Each volume header is split over three lines with vbCrLf.
                For Cnt As Int32 = 0 To 6
                    Dim headerInfo As New HeaderData

                    headerInfo.m_Width = 20
                    headerInfo.m_kAlignment = eCellAlignment.kBottomCenter
                    headerInfo.m_TextHeight = 5
                    Dim s1 As String = ""
                    Dim s2 As String = ""
                    Dim s3 As String = ""
                    Dim s4 As String = ""

                    Select Case Cnt
                        Case 0
                            s1 = My.Resources.AeccHFL_Elev
                            s4 = s1
                        Case 1
                            s1 = My.Resources.AeccHFL_Area
                            '   Add the units
                            s3 = "(" & uAreaDim & ")"
                            s4 = s1 & vbCrLf & s3
                        Case 2
                            s1 = My.Resources.AeccHFL_Depth
                            '   Add the units
                            s3 = "(" & uDim & ")"
                            s4 = s1 & vbCrLf & s3
                        Case 3
                            s1 = My.Resources.AeccHFL_AvgEnd
                            s2 = My.Resources.AeccHFL_IncVol
                            '   Add the units
                            s3 = "(" & uVolumeDim & ")"
                            s4 = s1 & vbCrLf & s2 & vbCrLf & s3
                        Case 4
                            s1 = My.Resources.AeccHFL_AvgEnd
                            s2 = My.Resources.AeccHFL_TotalVol
                            '   Add the units
                            s3 = "(" & uVolumeDim & ")"
                            s4 = s1 & vbCrLf & s2 & vbCrLf & s3
                        Case 5
                            s1 = My.Resources.AeccHFL_Conic
                            s2 = My.Resources.AeccHFL_IncVol
                            '   Add the units
                            s3 = "(" & uVolumeDim & ")"
                            s4 = s1 & vbCrLf & s2 & vbCrLf & s3
                        Case 6
                            s1 = My.Resources.AeccHFL_Conic
                            s2 = My.Resources.AeccHFL_TotalVol
                            '   Add the units
                            s3 = "(" & uVolumeDim & ")"
                            s4 = s1 & vbCrLf & s2 & vbCrLf & s3
                    End Select

                    ' A column is added only when its first line is non-empty, and in that case
                    ' the starting width of 20 is replaced by the computed width.
                    If s1.Length > 0 Then
                        Dim maxLineVal As Double = s1.Length

                        If s2.Length > maxLineVal Then
                            maxLineVal = s2.Length
                        End If

                        If s3.Length > maxLineVal Then
                            maxLineVal = s3.Length
                        End If

                        headerInfo.m_Width = maxLineVal * fCoeffVal
                        headerInfo.m_Value = s4
                        tdata.m_HeaderDatas.Add(headerInfo)
                    End If
                Next

                ' CreateTable receives the table data, the style name StageStorageTableStyle and
                ' the value 3; its Boolean result becomes this function's result.
                AddStageStorageTables = CreateTable(tdata, "StageStorageTableStyle", 3)
            End If
        Catch ex As Exception
            AddStageStorageTables = False
        End Try
    End Function

    '****************************************************************************************  
    '   Utility function for exporting HEC-RAS info
    '****************************************************************************************  
    Function ExportHECRASInfo(ByVal Filename As String, ByVal RiverName As String, _
                              ByVal SurfaceName As String, ByVal AlignName As String, _
                              ByVal SiteName As String, ByVal SLGrpName As String) As Boolean

        ' Writes the export file in this order: a header, then the stream network built from the
        ' alignment's grade breaks, then the sample lines. The stream name is RiverName, or
        ' AlignName when RiverName is empty. The reach name is SiteName, or AlignName for the none
        ' label. Returns True only when all three writers were called.
        ExportHECRASInfo = False

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = doc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim db As Autodesk.AutoCAD.DatabaseServices.Database = doc.Database

                ' FreeFile supplies a free file number, and OpenMode.Output creates or overwrites
                ' Filename. As a result, even a run that finds nothing to export leaves an empty
                ' file behind.
                Dim FileNumber As Integer = FreeFile()
                '   Open the export file for writing.
                FileOpen(FileNumber, Filename, OpenMode.Output)

                Try
                    '   Get the sample line data for the selected surface
                    Dim SampleLines() As SampleLineData = Nothing
                    Dim SampleLineCnt As Integer
                    Dim val As Boolean

                    '   Get the sample line datas for alignment, sample line group, and surface
                    val = GetSampleLineDatas(SiteName, AlignName, SLGrpName, SurfaceName, SampleLines)

                    ' When GetSampleLineDatas returns False, all writing is skipped, but the
                    ' Commit and FileClose below still run.
                    If val Then
                        SampleLineCnt = SampleLines.Length

                        ' SampleLineCnt counts every slot, including sample lines that had no
                        ' section on the surface.
                        If SampleLineCnt > 0 Then
                            '   Sort the sample lines from low station to high station
                            Call QuickSortSampleLines(SampleLines, 0, SampleLineCnt - 1)

                            Dim strStr As String = AlignName
                            Dim strStme As String = strStr

                            If RiverName <> "" Then
                                strStme = RiverName
                            End If

                            '   Translate the site name
                            Dim strAlign As String = SiteName

                            ' The none label is replaced by AlignName, so the reach name written
                            ' to the file is never the none label text.
                            If strAlign = My.Resources.AeccHFL_None Then
                                strAlign = AlignName
                            End If

                            '   Export the HEC-RAS info
                            ExportHECRASHeader(FileNumber, strStme, SampleLineCnt)
                            ' The alignment and surface are reopened in this export's transaction
                            ' for GetAlignmentEntityCoords and ExportHECRASSampleLines. If either
                            ' one is missing, the header has already been written and the result
                            ' stays False.
                            Dim alignEntity As Autodesk.Civil.DatabaseServices.Alignment = GetAlignmentEntity(AlignName, SiteName, _
                                                                                                              trans, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                            If Not alignEntity Is Nothing Then
                                Dim SurfaceEntity As Autodesk.Civil.DatabaseServices.Surface = GetSurfaceEntity(SurfaceName, trans)

                                If Not SurfaceEntity Is Nothing Then
                                    Dim AlignCoords() As Double
                                    Dim isAlignReversed As Boolean
                                    Dim retStartingStation As Double

                                    ' Single-element placeholder that GetAlignmentEntityCoords
                                    ' replaces with a correctly sized array.
                                    ReDim AlignCoords(0)

                                    '   Get the alignment grade break coordinates and add it to the coordinate array
                                    If GetAlignmentEntityCoords(alignEntity, SurfaceEntity, AlignCoords, isAlignReversed) Then

                                        '   Export the HEC-RAS info
                                        ExportHECRASStreamNetwork(FileNumber, strStme, isAlignReversed, strAlign, AlignCoords, alignEntity.StartingStation)
                                        ExportHECRASSampleLines(FileNumber, SampleLines, alignEntity, strStme, strAlign, trans)

                                        ' The file name is reported on the command line only after
                                        ' the stream network and the sample lines were written.
                                        CmdLine(My.Resources.AeccHFL_StreamExportedTo & " " & Filename)
                                        CmdLine("")

                                        ExportHECRASInfo = True
                                    End If
                                End If
                            End If
                        Else
                            MsgBox(My.Resources.AeccHFL_NoSections_Exiting)
                        End If
                    End If

                    trans.Commit()

                    '   Close the file
                    FileClose(FileNumber)
                Catch ex1 As System.Exception
                    '   Close the file
                    trans.Abort()
                    ' FileClose runs on this path too, so a failure during writing still releases
                    ' the file number. A failure in FileOpen itself reaches the outer Catch, where
                    ' there is no file to close.
                    FileClose(FileNumber)
                    ExportHECRASInfo = False
                End Try
            Catch ex As Exception
                trans.Abort()
                ExportHECRASInfo = False
            End Try
        Catch ex As Exception
            ExportHECRASInfo = False
        End Try
    End Function

    ''' <summary>
    ''' Values 0 and 1 match the loop index CreateBanks uses to pick the left and right selection
    ''' sets.
    ''' </summary>
    Enum eBankSide
        kBankLeft = 0
        kBankRight
    End Enum

    '****************************************************************************************  
    '   Utility functions for regarding a alignment
    '****************************************************************************************  
    Function CreateBanks(Reach As Autodesk.Civil.DatabaseServices.Alignment, sampLine As SampleLineData, ByRef BankLeft As Double, ByRef BankRight As Double, _
                         ByRef LSta As Double, ByRef RSta As Double) As Boolean

        ' For one sample line, finds where the user-selected left and right bank objects cross it.
        ' Each crossing is returned as a fraction of the line's end-to-end length (BankLeft,
        ' BankRight) and as a station on the bank alignment (LSta, RSta). A selected alignment is
        ' used as it is; any other selected object goes through the Catch path, which turns it
        ' into a bank alignment in the bank site. Outputs are written only for banks that succeed.
        CreateBanks = False

        Try
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
               Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument

            Dim trans As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = doc.TransactionManager.StartOpenCloseTransaction
            Dim mySiteName As String = My.Resources.AeccHFL_BankDash & Reach.DisplayName
            ' bForce True makes sure the bank site, named AeccHFL_BankDash followed by the reach's
            ' display name, exists before any bank alignment is created in it. The transaction is
            ' committed straight away.
            Dim mySite As Autodesk.Civil.DatabaseServices.Site = GetSiteEntity(mySiteName, True, trans, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

            trans.Commit()

            '   Add the left and right banks
            Dim sampLineVtx As PointData
            Dim sampLineVtx2 As PointData
            Dim BankDistance As Double
            Dim alignStyleName As String

            sampLineVtx = sampLine.m_Vertices(0)
            sampLineVtx2 = sampLine.m_Vertices(sampLine.m_Vertices.Count - 1)
            ' End-to-end length of the sample line in plan. Example: ends at (0, 0) and (30, 40)
            ' give 50, and a crossing 20 from the first end gives a ratio of 0.4. Ends that
            ' coincide give 0, and Double division then yields infinity or NaN instead of an
            ' exception.
            BankDistance = Sqrt(Pow((sampLineVtx2.m_Y - sampLineVtx.m_Y), 2) + Pow((sampLineVtx2.m_X - sampLineVtx.m_X), 2))
            alignStyleName = Reach.StyleName

            Dim alignLabelSetName As String = GetAlignLabelGroup()
            Dim LayerName As String
            Dim curLayerSettings As Autodesk.Civil.Settings.SettingsObjectLayer

            Dim civDoc As Autodesk.Civil.ApplicationServices.CivilDocument = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument
            Dim layDefSettings As Autodesk.Civil.Settings.SettingsObjectLayers = civDoc.Settings.DrawingSettings.ObjectLayerSettings

            ' New bank alignments go on the layer that the drawing's settings assign to
            ' alignments. They are styled like the reach and labelled with the first alignment
            ' label set.
            curLayerSettings = layDefSettings.GetObjectLayerSetting(Autodesk.Civil.Settings.SettingsObjectLayerType.Alignment)
            LayerName = curLayerSettings.LayerName

            Dim banksFound As Integer = 0
            Dim banksCreated As Integer = 0
            Dim AName As String

            For loopCnt As Integer = 0 To 1
                AName = ""

                Select Case loopCnt
                    Case 0
                        AName = My.Resources.AeccHFL_LeftBankDash
                    Case 1
                        AName = My.Resources.AeccHFL_RightBankDash

                End Select

                ' m_SelectionSets supplies the picked objects, index 0 for the left bank and 1 for
                ' the right. A Nothing set is skipped without being counted.
                Dim selset As Autodesk.AutoCAD.EditorInput.SelectionSet = m_SelectionSets.Item(loopCnt)
                If Not selset Is Nothing Then
                    For Each selSetObj As Autodesk.AutoCAD.EditorInput.SelectedObject In selset
                        ' Every selected object counts as found, including ones that fail or have
                        ' a null id, so each failure keeps the final test false.
                        banksFound += 1
                        Dim selBankId As Autodesk.AutoCAD.DatabaseServices.ObjectId = selSetObj.ObjectId

                        If Not selBankId.IsNull Then
                            Dim bankEntity As Autodesk.Civil.DatabaseServices.Alignment = Nothing

                            Try
                                Dim trans1 As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                                                        doc.TransactionManager.StartOpenCloseTransaction()
                                If Not trans1 Is Nothing Then
                                    Try
                                        ' Assigning the opened object to an Alignment variable
                                        ' throws when it is not an alignment, and that exception
                                        ' sends control to the Catch branch that builds a bank
                                        ' alignment from it. For an actual alignment, the probe is
                                        ' aborted and the object is reopened below.
                                        bankEntity = trans1.GetObject(selBankId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                        trans1.Abort()
                                        bankEntity = Nothing

                                        Dim trans2 As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                                                                doc.TransactionManager.StartOpenCloseTransaction()
                                        Dim Samp_Line As Autodesk.Civil.DatabaseServices.SampleLine = trans2.GetObject(sampLine.m_SampleLineObjectId, _
                                                                                                                       Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                                        ' The bank is reopened ForWrite in a fresh transaction
                                        ' together with the sample line. That transaction is
                                        ' committed on success and aborted otherwise.
                                        bankEntity = trans2.GetObject(selBankId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                                        If (Not bankEntity Is Nothing) Then
                                            Select Case loopCnt
                                                Case 0  ' Left Bank
                                                    Dim dist As Double = 0
                                                    Dim val As Boolean = DistanceToAndStationAtIntersectionPoint(bankEntity, Samp_Line, sampLineVtx, dist, LSta)

                                                    If val Then
                                                        BankLeft = dist / BankDistance
                                                        trans2.Commit()
                                                        banksCreated += 1
                                                    Else
                                                        trans2.Abort()
                                                    End If
                                                Case 1  ' Right Bank
                                                    Dim dist As Double = 0
                                                    Dim val As Boolean = DistanceToAndStationAtIntersectionPoint(bankEntity, Samp_Line, sampLineVtx, dist, RSta)
                                                    
                                                    If val Then
                                                        BankRight = dist / BankDistance
                                                        trans2.Commit()
                                                        banksCreated += 1
                                                    Else
                                                        trans2.Abort()
                                                    End If
                                            End Select
                                        Else
                                            trans2.Abort()
                                        End If

                                    Catch ex As System.Exception
                                        ' Non-alignment path: a bank alignment named after the
                                        ' side prefix and the reach's display name is reused from
                                        ' the bank site if it exists. Otherwise it is created from
                                        ' the selected object and reversed. Either way, it is then
                                        ' intersected with the sample line exactly like an
                                        ' existing bank.
                                        bankEntity = Nothing
                                        trans1.Abort()

                                        Dim trans3 As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
                                                                doc.TransactionManager.StartOpenCloseTransaction()
                                        Dim Samp_Line As Autodesk.Civil.DatabaseServices.SampleLine = trans3.GetObject(sampLine.m_SampleLineObjectId, _
                                                                                     Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                                        ' Example: the left bank of a reach displayed as R1 is
                                        ' named with AeccHFL_LeftBankDash followed by R1.
                                        Dim Name As String = AName & Reach.DisplayName

                                        Select Case loopCnt
                                            Case 0
                                                bankEntity = GetAlignmentEntity(Name, mySiteName, trans3, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                                                If (bankEntity Is Nothing) Then
                                                    ' CreateAlignmentEntity consumes the selected
                                                    ' object, erasing it once the alignment exists;
                                                    ' Reverse then flips the new bank's stationing.
                                                    bankEntity = CreateAlignmentEntity(mySiteName, selBankId, Name, alignStyleName, _
                                                                                             alignLabelSetName, LayerName, trans3)

                                                    If (Not bankEntity Is Nothing) Then
                                                        bankEntity.Reverse()
                                                    End If

                                                End If
                                                If (Not bankEntity Is Nothing) Then
                                                    Dim dist As Double = 0
                                                    Dim val As Boolean = DistanceToAndStationAtIntersectionPoint(bankEntity, Samp_Line, sampLineVtx, dist, LSta)

                                                    If val Then
                                                        BankLeft = dist / BankDistance
                                                        trans3.Commit()
                                                        banksCreated += 1
                                                    Else
                                                        trans3.Abort()
                                                    End If
                                                Else
                                                    trans3.Abort()
                                                End If
                                            Case 1
                                                bankEntity = GetAlignmentEntity(Name, mySiteName, trans3, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                                                If (bankEntity Is Nothing) Then
                                                    bankEntity = CreateAlignmentEntity(mySiteName, selBankId, Name, alignStyleName, _
                                                                                             alignLabelSetName, LayerName, trans3)

                                                    If (Not bankEntity Is Nothing) Then
                                                        bankEntity.Reverse()
                                                    End If

                                                End If
                                                If (Not bankEntity Is Nothing) Then
                                                    Dim dist As Double = 0
                                                    Dim val As Boolean = DistanceToAndStationAtIntersectionPoint(bankEntity, Samp_Line, sampLineVtx, dist, RSta)

                                                    If val Then
                                                        BankRight = dist / BankDistance
                                                        trans3.Commit()
                                                        banksCreated += 1
                                                    Else
                                                        trans3.Abort()
                                                    End If
                                                Else
                                                    trans3.Abort()
                                                End If
                                        End Select
                                    End Try
                                End If
                            Catch ex As System.Exception
                            End Try

                        End If
                    Next
                End If
            Next

            ' True only when at least two banks were found and each of them produced a crossing.
            ' Example: one left and one right bank that both cross give 2 = 2 and True. A single
            ' bank gives False even when its crossing was computed.
            If banksFound > 1 And banksFound = banksCreated Then
                CreateBanks = True
            End If
        Catch ex As System.Exception
            CreateBanks = False
        End Try
    End Function

    '   This function returns a true if the selected vertex was successfully converted to a distance and station
    Function DistanceToAndStationAtIntersectionPoint(ByRef AlignmentObj As Autodesk.Civil.DatabaseServices.Alignment, _
                                                    ByVal SampleLineDbObj As Autodesk.Civil.DatabaseServices.SampleLine, _
                                                    ByVal StartVertex As PointData, _
                                                    ByRef Distance As Double, _
                                                    ByRef Station As Double) As Boolean
        ' Outputs start at 0, so a failure returns False with both outputs at zero.
        DistanceToAndStationAtIntersectionPoint = False
        Distance = 0
        Station = 0

        ' Not binds tighter than And here, so both objects must be non-Nothing before any
        ' intersection is tried.
        If Not AlignmentObj Is Nothing And Not SampleLineDbObj Is Nothing Then
            Dim pts As New Autodesk.AutoCAD.Geometry.Point3dCollection
            Dim p As New Autodesk.AutoCAD.Geometry.Plane

            Try
                ' IntersectWith collects the crossings into pts, and only the first one is used.
                ' With no crossing, pts(0) throws, the empty Catch absorbs it and the result stays
                ' False.
                AlignmentObj.IntersectWith(SampleLineDbObj, Autodesk.AutoCAD.DatabaseServices.Intersect.OnBothOperands, p, pts, New IntPtr, New IntPtr)
                Dim x As Double = pts(0).X
                Dim y As Double = pts(0).Y

                ' The distance is measured in plan from StartVertex, the sample line's first
                ' vertex, ignoring Z.
                Distance = Sqrt(Pow((StartVertex.m_Y - y), 2) + Pow((StartVertex.m_X - x), 2))

                Dim Offset As Double

                ' The crossing's station on the bank alignment comes back through Station; the
                ' offset is discarded.
                AlignmentObj.StationOffset(x, y, Station, Offset)
                DistanceToAndStationAtIntersectionPoint = True
            Catch ex As System.Exception
            End Try
        End If
    End Function
    '****************************************************************************************  
    '  This function returns the help file location.
    ' The following are required by this function
    '    My.Application.Info.DirectoryPath  // file path
    '    fnHelpFile                         // file name
    '****************************************************************************************  
    Function getReportsHelpFile(ByVal fnHelpFile As String) As String

        ' Joins the application folder, a Help subfolder and the file name as plain text; whether
        ' the file exists is not checked.
        getReportsHelpFile = My.Application.Info.DirectoryPath + "\Help\" + fnHelpFile

    End Function

End Module

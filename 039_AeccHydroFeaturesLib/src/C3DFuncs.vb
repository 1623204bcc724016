' Wraps Civil 3D and AutoCAD database work for the hydrology features. It finds or creates sites,
' alignments, profiles and surfaces by name, prompts the user to pick them, reads sample-line
' sections, and writes HEC-RAS export files and stage-storage tables. Lookups go by name through
' the active CivilDocument inside open/close transactions. The Get...Entity and
' CreateAlignmentEntity helpers take the caller's transaction and return objects still open in it,
' while the other routines start and end their own. ExportHECRASInfo chains GetSampleLineDatas,
' GetAlignmentEntityCoords and the export routines, and CreateBanks turns picked bank objects into
' offset ratios along one sample line.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices
Imports System.IO

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.Settings
Imports TransactionManager = Autodesk.AutoCAD.DatabaseServices.TransactionManager
Imports Surface = Autodesk.Civil.DatabaseServices.Surface
Imports Section = Autodesk.Civil.DatabaseServices.Section


Partial Public Module C3DFuncs
    ''' <summary>
    ''' Drawing unit system as GetUnits reports it; any Civil drawing unit other than feet maps to
    ''' kMeters.
    ''' </summary>
    Public Enum eC3DUnitsType
        kFeet = 0
        kMeters = 1
    End Enum

    ''' <summary>
    ''' Kinds of Civil objects a name list can be loaded for; GetAlignLabelGroup passes
    ''' kAlignmentLabelSet to LoadC3DObjectList.
    ''' </summary>
    Public Enum eC3DObjectType
        kSites = 0
        kAlignments = 1
        kAlignmentStyles = 2
        kAlignmentLabelSet = 3
        kSurfaces = 4
        kProfile = 5
        kProfileStyles = 6
        kProfileLabelSet = 7
        kSampleLineGroup = 8
    End Enum

    ''' <summary>
    ''' Which volume columns a stage-storage table carries; kStorageTableBoth is 3, the bitwise OR
    ''' of kStorageTableAverage (1) and kStorageTableConic (2).
    ''' </summary>
    Public Enum eC3DStorageTableType
        kStorageTableNone = 0
        kStorageTableAverage = 1
        kStorageTableConic = 2
        kStorageTableBoth = 3
    End Enum

    ' Help system related constants.
    Public ReportsHH_hWnd As Long
    ''' <summary>
    ''' Command values for the HTML Help API: HH_DISPLAY_TOPIC is 0, HH_HELP_CONTEXT 15 and
    ''' HH_CLOSE_ALL 18.
    ''' </summary>
    Public Const HH_HELP_CONTEXT As Integer = 15
    Public Const HH_CLOSE_ALL As Integer = 18
    Public Const HH_DISPLAY_TOPIC As Integer = &H0
    Public Const IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT As String = "IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT"
    Public Const IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT As String = "IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT"
    Public Const IDH_AECC_EXTENSION_SST_BASIN_VOLUME As String = "IDH_AECC_EXTENSION_SST_BASIN_VOLUME"
    Public Const IDH_AECC_EXTENSION_SST_DEFINE_BASIN_FROM_ENTITIES As String = "IDH_AECC_SST_DEFINE_BASIN_FROM_ENTITIES"
    Public Const IDH_AECC_SST_DEFINE_BASIN_FROM_ENTERED_DATA As String = "IDH_AECC_SST_DEFINE_BASIN_FROM_ENTERED_DATA"

    ''' <summary>
    ''' A 3D point whose Double fields are copied out of a sample-line vertex, so it stays usable
    ''' after the transaction that read it has closed.
    ''' </summary>
    Public Structure PointData
        Public m_X As Double
        Public m_Y As Double
        Public m_Z As Double
    End Structure

    ''' <summary>
    ''' One section point in the section's own 2D frame: m_Offset is taken from
    ''' SectionPoint.Location.X and m_Elevation from Location.Y.
    ''' </summary>
    Public Structure SectionPointLocation
        Public m_Offset As Double
        Public m_Elevation As Double
    End Structure

    ''' <summary>
    ''' Section points in the order the SectionPointCollection yields them; GetSampleLineDatas
    ''' creates the list, so a default SectionData holds Nothing here.
    ''' </summary>
    Public Structure SectionData
        Public m_Points As List(Of SectionPointLocation)
    End Structure

    ''' <summary>
    ''' Per-sample-line snapshot built by GetSampleLineDatas. CreateBanks uses m_SampleLineObjectId
    ''' to reopen the live SampleLine and reads only the first and last entries of m_Vertices.
    ''' </summary>
    Public Structure SampleLineData
        Public m_SampleLineName As String
        Public m_SampleLineObjectId As ObjectId
        Public m_SourceSurfaceName As String
        Public m_Station As Double
        Public m_Section As SectionData
        Public m_Vertices As List(Of PointData)
    End Structure

    Public IsUsingBanks As Boolean = False

    ''' <summary>
    ''' Bank side; the values match the LeftRight index CreateBanks uses for
    ''' CoreStuff.m_SelectionSets, 0 for left and 1 for right.
    ''' </summary>
    Public Enum eBankSide
        kBankLeft = 0
        kBankRight = 1
    End Enum

    ''' <summary>
    ''' Application name used as the title of this module's message boxes.
    ''' </summary>
    Public Function GetCivilAppName() As String
        GetCivilAppName = My.Resources.AeccHFL_C3DAppName
    End Function

    ''' <summary>
    ''' Display text that stands for no site; site names equal to it select siteless alignments in
    ''' the lookups below.
    ''' </summary>
    Public Function GetNoneName() As String
        GetNoneName = My.Resources.AeccHFL_None
    End Function

    ''' <summary>
    ''' Starts from the feet label and switches to meters only when a Civil document is active and
    ''' its drawing units are not feet. With no document open the answer stays feet, and any
    ''' exception yields an empty string.
    ''' </summary>
    Public Function GetUnitsString() As String
        Dim CurString As String

        CurString = My.Resources.AeccHFL_Feet
        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim civDoc As CivilDocument

            acActDoc = acAppDocMgr.MdiActiveDocument
            If acActDoc IsNot Nothing Then
                civDoc = CivilApplication.ActiveDocument
                If civDoc IsNot Nothing Then
                    If (civDoc.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits <> DrawingUnitType.Feet) Then
                        CurString = My.Resources.AeccHFL_Meters
                    End If
                End If
            End If
        Catch ex As Exception
            CurString = ""
        End Try

        GetUnitsString = CurString
    End Function

    ''' <summary>
    ''' Same decision as GetUnitsString but returned as the enum; exceptions are swallowed, so a
    ''' failure falls back to kFeet instead of signalling an error.
    ''' </summary>
    Public Function GetUnits() As eC3DUnitsType
        Dim CurUnit As eC3DUnitsType

        CurUnit = eC3DUnitsType.kFeet
        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim civDoc As CivilDocument

            acActDoc = acAppDocMgr.MdiActiveDocument
            If acActDoc IsNot Nothing Then
                civDoc = CivilApplication.ActiveDocument
                If civDoc IsNot Nothing Then
                    If (civDoc.Settings.DrawingSettings.UnitZoneSettings.DrawingUnits <> DrawingUnitType.Feet) Then
                        CurUnit = eC3DUnitsType.kMeters
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        GetUnits = CurUnit
    End Function

    ''' <summary>
    ''' Ensures a site with the given name exists. Returns True when one is already there or
    ''' Site.Create returns a non-null id, and False on any exception. The name test uses VB's
    ''' default binary comparison, so 'Reach' and 'reach' count as different sites.
    ''' </summary>
    Public Function AddSite(ByVal SiteName As String) As Boolean
        Dim bSiteAdded As Boolean = False

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document

            acActDoc = acAppDocMgr.MdiActiveDocument
            ' The AutoWrite lock is needed because Site.Create changes the database; the Using
            ' block releases it even when an exception escapes the inner handlers.
            Using docLock As DocumentLock = acActDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            Try
                Dim acTransMgr As TransactionManager = acActDoc.TransactionManager
                Dim tr As OpenCloseTransaction = acTransMgr.StartOpenCloseTransaction()

                Try
                    Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                    Dim objIdColl As ObjectIdCollection = civDoc.GetSiteIds()
                    Dim bSiteFound As Boolean = False
                    Dim obj As Object

                    ' Stops at the first site whose name matches, so later sites with the same
                    ' name are never examined.
                    For Each obj In objIdColl
                        Dim objId As ObjectId

                        objId = DirectCast(obj, ObjectId)
                        Dim civSite As Site = DirectCast(tr.GetObject(objId, OpenMode.ForRead), Site)
                        If civSite.Name = SiteName Then
                            bSiteFound = True
                            Exit For
                        End If
                    Next
                    If (Not bSiteFound) Then
                        Dim civSiteNew As ObjectId = Site.Create(civDoc, SiteName)

                        bSiteAdded = Not (civSiteNew.IsNull)
                    Else
                        bSiteAdded = True
                    End If

                    ' The commit also closes the read-only opens of the scanned sites; on an
                    ' exception the transaction is aborted instead and the result becomes False.
                    tr.Commit()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                Catch ex As Exception
                    tr.Abort()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                    bSiteAdded = False
                End Try
            Catch ex1 As Exception
                acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                bSiteAdded = False
            End Try
            End Using
        Catch ex2 As Exception
            bSiteAdded = False
        End Try

        Return bSiteAdded
    End Function

    ''' <summary>
    ''' Returns the id of the first site named SiteName. With bForce set, a missing site is created
    ''' and its new id returned. Without bForce, or on any exception, ObjectId.Null comes back. No
    ''' document lock is taken here.
    ''' </summary>
    Public Function GetSiteId(ByVal SiteName As String, ByVal bForce As Boolean) As ObjectId
        Dim SiteId As ObjectId = ObjectId.Null

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                Dim objIdColl As ObjectIdCollection = civDoc.GetSiteIds()
                Dim bSiteFound As Boolean = False
                Dim obj As Object

                For Each obj In objIdColl
                    Dim objId As ObjectId

                    objId = DirectCast(obj, ObjectId)
                    Dim civSite As Site = DirectCast(tr.GetObject(objId, OpenMode.ForRead), Site)
                    If civSite.Name = SiteName Then
                        bSiteFound = True
                        SiteId = objId
                        Exit For
                    End If
                Next
                ' And evaluates both sides, but both are plain Booleans, so the result matches
                ' AndAlso.
                If ((Not bSiteFound) And (bForce)) Then
                    SiteId = Site.Create(civDoc, SiteName)
                End If

                tr.Commit()
            Catch ex As Exception
                tr.Abort()

                SiteId = ObjectId.Null
            End Try
        Catch ex As Exception
            SiteId = ObjectId.Null
        End Try

        GetSiteId = SiteId
    End Function

    ''' <summary>
    ''' Finds the site named SiteName and returns it opened in the caller's transaction with
    ''' kOpenMode, valid only while that transaction stays open. Each candidate's name is read in a
    ''' short separate transaction that is aborted at once, and only the match is opened in
    ''' CurTransaction. An error on one candidate is swallowed and the scan moves on. Errors outside
    ''' the scan are rethrown as a new exception whose message starts with the function name.
    ''' </summary>
    Public Function GetSiteEntity(ByVal SiteName As String, ByVal bForce As Boolean, ByRef CurTransaction As OpenCloseTransaction, ByVal kOpenMode As OpenMode) As Site
        Dim SiteDbObj As Site = Nothing

        Try
            Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
            Dim objIdColl As ObjectIdCollection = civDoc.GetSiteIds()
            Dim bSiteFound As Boolean = False
            Dim obj As Object

            For Each obj In objIdColl
                Dim objId As ObjectId

                objId = DirectCast(obj, ObjectId)
                Dim acCurTrans2 As OpenCloseTransaction
                Dim CurSiteName As String = ""

                Try
                    acCurTrans2 = Application.DocumentManager.MdiActiveDocument.TransactionManager.StartOpenCloseTransaction

                    Try
                        CurSiteName = DirectCast(acCurTrans2.GetObject(objId, OpenMode.ForRead), Site).Name()
                        acCurTrans2.Abort()

                        If (CurSiteName = SiteName) Then
                            bSiteFound = True
                            SiteDbObj = DirectCast(CurTransaction.GetObject(objId, kOpenMode), Site)
                            Exit For
                        End If
                    Catch ex As Exception
                        acCurTrans2.Abort()
                    End Try
                Catch ex As Exception

                End Try
            Next

            ' A site created because of bForce is opened ForRead, not with kOpenMode.
            If ((Not bSiteFound) And (bForce)) Then
                Dim SiteId As ObjectId = Site.Create(civDoc, SiteName)

                SiteDbObj = DirectCast(CurTransaction.GetObject(SiteId, OpenMode.ForRead), Site)
            End If

        Catch ex As Exception
            Dim msg As String = "GetSiteEntity(...) failed - " + ex.Message

            SiteDbObj = Nothing

            Throw New System.Exception(msg)
        End Try

        GetSiteEntity = SiteDbObj
    End Function

    ''' <summary>
    ''' Creates a layout profile on AlignmentName and adds a PVI for each row of ProfCoords whose
    ''' elevation is nonzero. Column 0 holds the station and column ProfileIndex the elevation. The
    ''' result is whatever the last AddPVI call returned. If the alignment is missing, the profile
    ''' id is null or no row qualifies, nothing assigns the result and the function returns its
    ''' default False.
    ''' </summary>
    Public Function AddProfile(ByVal SiteName As String, ByVal AlignmentName As String,
                    ByVal ProfileName As String, ByVal ProfileStyleName As String,
                    ByVal ProfileLabelSetName As String, ByVal ProfCoords(,) As Double,
                    ByVal ProfileIndex As Integer, ByVal SectionCount As Integer) As Boolean
        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document

            acActDoc = acAppDocMgr.MdiActiveDocument
            Using docLock As DocumentLock = acActDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            Try
                Dim acTransMgr As TransactionManager = acActDoc.TransactionManager
                Dim tr As OpenCloseTransaction = acTransMgr.StartOpenCloseTransaction()

                Try
                    Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                    Dim layerName As String
                    Dim ProfObjId As ObjectId
                    Dim profObj As Profile

                    ' GetAlignmentId opens its own transaction and only guards the call, since
                    ' CreateByLayout takes the alignment by name.
                    If (Not GetAlignmentId(AlignmentName, SiteName).IsNull()) Then
                        ' The new profile goes on whichever layer is current at the time of the
                        ' call.
                        layerName = CoreStuff.GetCurrentLayerName()
                        ProfObjId = Profile.CreateByLayout(ProfileName, civDoc, AlignmentName, layerName,
                                                    ProfileStyleName, ProfileLabelSetName)
                        If (Not ProfObjId.IsNull()) Then
                            profObj = tr.GetObject(ProfObjId, OpenMode.ForWrite)

                            Dim i As Integer

                            ' Rows are walked from the last to the first. Example: with
                            ' ProfileIndex 1, SectionCount 3 and rows (0, 101.2), (50, 0), (100,
                            ' 99.8), PVIs are added at station 100 and then 0, and row 1 is
                            ' skipped.
                            For i = SectionCount - 1 To 0 Step -1
                                Dim s As Double
                                Dim Z As Double

                                s = ProfCoords(i, 0)
                                Z = ProfCoords(i, ProfileIndex)
                                ' A zero elevation means no data for this profile, so a point
                                ' whose true elevation is exactly 0 is dropped as well.
                                If Z <> 0.0# Then
                                    AddProfile = (profObj.PVIs.AddPVI(s, Z) IsNot Nothing)
                                End If
                            Next

                        End If
                    End If

                    tr.Commit()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                Catch ex As Exception
                    tr.Abort()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                    AddProfile = False
                End Try
            Catch ex1 As Exception
                acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                AddProfile = False
            End Try
            End Using
        Catch ex2 As Exception
            AddProfile = False
        End Try
    End Function

    ''' <summary>
    ''' Erases every profile named ProfName on alignment Aname. When CSite is the None resource the
    ''' alignment is looked up among siteless alignments, otherwise only inside the site named
    ''' CSite. Nothing happens when the site or alignment is not found, and all errors are
    ''' swallowed.
    ''' </summary>
    Public Sub DelProf(ByVal CSite As String, ByVal Aname As String, ByVal ProfName As String)
        Dim Profiles As ObjectIdCollection = Nothing

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document

            acActDoc = acAppDocMgr.MdiActiveDocument
            Using docLock As DocumentLock = acActDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            Try
                Dim acTransMgr As TransactionManager = acActDoc.TransactionManager
                Dim tr As OpenCloseTransaction = acTransMgr.StartOpenCloseTransaction()

                Try
                    Dim civDoc As CivilDocument = CivilApplication.ActiveDocument

                    If (CSite <> My.Resources.AeccHFL_None) Then
                        Dim bSiteFound As Boolean = False
                        Dim objIdColl As ObjectIdCollection = civDoc.GetSiteIds()

                        For Each obj As Object In objIdColl
                            Dim objSiteId As ObjectId = DirectCast(obj, ObjectId)
                            Dim CurSite As Site = DirectCast(tr.GetObject(objSiteId, OpenMode.ForRead), Site)

                            If (CurSite.Name = CSite) Then
                                Dim objAlignColl As ObjectIdCollection = CurSite.GetAlignmentIds()

                                For Each obja As Object In objAlignColl
                                    Dim objAlignId As ObjectId = DirectCast(obja, ObjectId)
                                    Dim curAlign As Alignment = DirectCast(tr.GetObject(objAlignId, OpenMode.ForRead), Alignment)

                                    ' The first alignment with a matching name wins; bSiteFound
                                    ' then also ends the outer loop over sites.
                                    If (curAlign.Name = Aname) Then
                                        Profiles = curAlign.GetProfileIds
                                        bSiteFound = True
                                        Exit For
                                    End If
                                Next

                                If bSiteFound Then
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        Dim objAlignColl As ObjectIdCollection = civDoc.GetSitelessAlignmentIds()

                        For Each obja As Object In objAlignColl
                            Dim objAlignId As ObjectId = DirectCast(obja, ObjectId)
                            Dim curAlign As Alignment = DirectCast(tr.GetObject(objAlignId, OpenMode.ForRead), Alignment)

                            If (curAlign.Name = Aname) Then
                                Profiles = curAlign.GetProfileIds

                                Exit For
                            End If
                        Next
                    End If

                    If (Profiles IsNot Nothing) Then
                        ' The loop does not stop at the first match, so every profile named
                        ' ProfName on that alignment is erased.
                        For Each objProfId As Object In Profiles
                            Dim ProfileId As ObjectId = DirectCast(objProfId, ObjectId)
                            Dim prof As Profile = DirectCast(tr.GetObject(ProfileId, OpenMode.ForRead), Profile)

                            If prof.Name = ProfName Then
                                ' The profile was opened ForRead for the name test; UpgradeOpen
                                ' switches it to write so that Erase is allowed.
                                prof.UpgradeOpen()
                                prof.Erase()
                            End If
                        Next
                    End If

                    tr.Commit()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                Catch ex As Exception
                    tr.Abort()

                    acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                End Try
            Catch ex1 As Exception
                acActDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
            End Try
            End Using
        Catch ex2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether an alignment named AName exists in site CSite, or among siteless alignments
    ''' when CSite is the None resource. Any exception gives False.
    ''' </summary>
    Public Function CheckForAlign(ByVal CSite As String, ByVal AName As String) As Boolean
        CheckForAlign = False

        Try
            Dim acCurTrans As OpenCloseTransaction = Application.DocumentManager.MdiActiveDocument.TransactionManager.StartOpenCloseTransaction

            Try
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument

                If (CSite <> My.Resources.AeccHFL_None) Then
                    Dim bSiteFound As Boolean = False
                    Dim objIdColl As ObjectIdCollection = civDoc.GetSiteIds()

                    For Each obj As Object In objIdColl
                        Dim objSiteId As ObjectId = DirectCast(obj, ObjectId)
                        Dim civSite As Site = DirectCast(acCurTrans.GetObject(objSiteId, OpenMode.ForRead), Site)

                        If civSite IsNot Nothing Then
                            If civSite.Name = CSite Then
                                Dim objAlignColl As ObjectIdCollection = civSite.GetAlignmentIds()

                                For Each obja As Object In objAlignColl
                                    Dim objAlignId As ObjectId = DirectCast(obja, ObjectId)
                                    Dim curAlign As Alignment = DirectCast(acCurTrans.GetObject(objAlignId, OpenMode.ForRead), Alignment)

                                    If curAlign IsNot Nothing Then
                                        If (curAlign.Name = AName) Then
                                            CheckForAlign = True
                                            bSiteFound = True
                                            Exit For
                                        End If
                                    End If
                                Next

                                If bSiteFound Then
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                Else
                    Dim objAlignColl As ObjectIdCollection = civDoc.GetSitelessAlignmentIds()

                    For Each obja As Object In objAlignColl
                        Dim objAlignId As ObjectId = DirectCast(obja, ObjectId)
                        Dim curAlign As Alignment = DirectCast(acCurTrans.GetObject(objAlignId, OpenMode.ForRead), Alignment)

                        If curAlign IsNot Nothing Then
                            If (curAlign.Name = AName) Then
                                CheckForAlign = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                acCurTrans.Commit()
            Catch ex As Exception
                acCurTrans.Abort()

                CheckForAlign = False
            End Try
        Catch ex As Exception
            CheckForAlign = False
        End Try
    End Function

    ''' <summary>
    ''' Builds an alignment named StreamName from a flat coordinate array. A lightweight polyline is
    ''' drawn, a layer named StreamName is fetched or created and made current, and Alignment.Create
    ''' converts the polyline into an alignment that is then reversed. Returns True only when the
    ''' alignment was created.
    ''' </summary>
    Public Function AddAlignment(
                    ByVal SiteName As String, ByVal AlignCoords() As Double, ByVal StreamName As String,
                    ByVal AlignmentStyleName As String, ByVal AlignmentLabelSetName As String) As Boolean
        Dim bRetVal As Boolean = False
        Dim acDoc As Document
        Dim acDocDb As Database
        Dim AcadObjId As ObjectId = ObjectId.Null

        Try
            acDoc = Application.DocumentManager.MdiActiveDocument
            Using docLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)
            Try
                Dim oTransMgr As TransactionManager = acDoc.TransactionManager
                Dim oCurTrans As OpenCloseTransaction = oTransMgr.StartOpenCloseTransaction()

                Try
                    acDocDb = acDoc.Database

                    Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                    Dim pointColl As New Point2dCollection
                    Dim i As Integer
                    Dim x As Double = 0.0#
                    Dim Y As Double = 0.0#
                    Dim bFirst As Boolean = False

                    ' AlignCoords alternates X and Y. Example: {10, 20, 30, 40, 50} gives points
                    ' (10,20) and (30,40); the trailing 50 never gets a Y partner and is ignored.
                    For i = 0 To AlignCoords.Length - 1
                        If (bFirst) Then
                            Y = AlignCoords(i)
                            bFirst = False
                            Dim pt As New Point2d(x, Y)

                            pointColl.Add(pt)
                        Else
                            x = AlignCoords(i)
                            bFirst = True
                        End If
                    Next

                    ' A null polyline id skips everything that follows and leaves the result
                    ' False.
                    AcadObjId = CoreStuff.CreateLWPolyline(pointColl, acDocDb, oTransMgr)
                    If (Not AcadObjId.IsNull) Then
                        Dim strLayer As String

                        strLayer = StreamName
                        Dim layerId As ObjectId = CoreStuff.GetLayerId(strLayer, True, acDocDb, oTransMgr)

                        If (Not layerId.IsNull()) Then
                            ' Setting Clayer changes the drawing's current layer, and the change
                            ' stays in place after the function returns.
                            acDocDb.Clayer = layerId

                            Dim pOptions As PolylineOptions
                            pOptions = New PolylineOptions
                            pOptions.PlineId = AcadObjId
                            ' EraseExistingEntities removes the source polyline during the
                            ' conversion, so only the alignment remains.
                            pOptions.EraseExistingEntities = True
                            pOptions.AddCurvesBetweenTangents = True

                            Dim alignSiteName As String = Nothing
                            ' A Nothing site name makes Alignment.Create produce a siteless
                            ' alignment.
                            If (SiteName <> GetNoneName()) Then
                                alignSiteName = SiteName
                            End If

                            Dim civAlignmentId As ObjectId
                            Dim civAlignment As Alignment

                            civAlignmentId = Alignment.Create(civDoc, pOptions, StreamName, alignSiteName, StreamName, AlignmentStyleName, AlignmentLabelSetName)
                            If (Not civAlignmentId.IsNull()) Then
                                civAlignment = oCurTrans.GetObject(
                                    civAlignmentId, OpenMode.ForWrite)
                                ' Reverse flips the alignment direction, so its stationing starts
                                ' at the last coordinate pair and ends at the first.
                                civAlignment.Reverse()

                                bRetVal = True
                            End If
                        End If
                    End If

                    oCurTrans.Commit()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                Catch ex As Exception
                    oCurTrans.Abort()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                    bRetVal = False
                End Try
            Catch ex1 As Exception
                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                bRetVal = False
            End Try
            End Using
        Catch ex2 As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    ''' <summary>
    ''' Fills AlignmentCoords with X, Y, surface elevation and station for the start of each
    ''' alignment entity in ascending station order, plus one more group for the end of the last
    ''' one. X, Y and elevation are rounded to two decimals, and isAlignReversed comes from
    ''' AlignDirection. Any exception returns False and may leave the array partly filled.
    ''' </summary>
    Public Function GetAlignmentEntityCoords(AlignmentObj As Alignment, SurfaceObj As Surface, ByRef AlignmentCoords() As Double, ByRef isAlignReversed As Boolean) As Boolean
        Dim bRetVal As Boolean = False
        Dim station As Double, offset As Double

        Try
            Dim civEntityColl As AlignmentEntityCollection = AlignmentObj.Entities
            Dim iNumAlignmentSegments As Integer

            iNumAlignmentSegments = civEntityColl.Count()
            ' Four slots per entity plus four for the closing end point. Example: 3 entities give
            ' ReDim(15), i.e. 16 slots, with starts at 0, 4 and 8 and the end point at 12.
            ReDim AlignmentCoords(iNumAlignmentSegments * 4 + 3)
            isAlignReversed = AlignDirection(AlignmentObj)

            'Arrange the alignment entities from beginning to end (in ascending station order)
            Dim alignEntsByStation(civEntityColl.Count - 1) As AlignmentEntity
            Dim maxStationArray(civEntityColl.Count - 1) As Double
            ' FirstEntity is clamped to Count and used as a 1-based position; that entity seeds
            ' the ordering as the first by station.
            Dim firstEntity As Integer = (Math.Min(AlignmentObj.Entities.FirstEntity, civEntityColl.Count)) - 1

            maxStationArray(0) = civEntityColl(firstEntity)(0).StartStation
            alignEntsByStation(0) = civEntityColl.Item(firstEntity)
            Dim i As Integer
            ' Selection step: each slot takes the entity whose first sub-entity starts at the
            ' smallest station above the previous slot's, capped at EndingStation. When no
            ' candidate qualifies, entity 0 and EndingStation are used.
            For i = 1 To civEntityColl.Count - 1
                Dim maxStation As Double = AlignmentObj.EndingStation
                Dim foundExtremum As Integer = 0
                Dim j As Integer
                For j = 0 To civEntityColl.Count - 1
                    If j <> firstEntity Then
                        Dim tempStation As Double = civEntityColl(j)(0).StartStation
                        ' Example: start stations 0 (the seed), 250 and 100 with a previous
                        ' station of 0 first take 250, then 100 replaces it, so foundExtremum is
                        ' 2; the next pass, above 100, picks 250.
                        If tempStation <= maxStation And tempStation > maxStationArray(i - 1) Then
                            maxStation = tempStation
                            foundExtremum = j
                        End If
                    End If
                Next
                alignEntsByStation(i) = civEntityColl.Item(foundExtremum)
                maxStationArray(i) = maxStation
            Next

            Dim j1 As Integer
            Dim j2 As Integer
            Dim alignmentEntity As AlignmentEntity = Nothing
            ' j1 walks the output array in steps of 4 while j2 walks the sorted entities; j2
            ' starts at the Integer default of 0.
            For j1 = 0 To (civEntityColl.Count * 4 - 1) Step 4
                alignmentEntity = alignEntsByStation(j2)

                AlignmentCoords(j1) = Math.Round(alignmentEntity(0).StartPoint.X, 2)
                AlignmentCoords(j1 + 1) = Math.Round(alignmentEntity(0).StartPoint.Y, 2)
                ' Elevation is sampled on the surface at the already rounded X and Y, not at the
                ' exact entity point. A point off the surface keeps elevation 0.
                AlignmentCoords(j1 + 2) = ElevationOrZero(SurfaceObj, AlignmentCoords(j1), AlignmentCoords(j1 + 1))
                ' The station is computed from the unrounded point, so it may differ slightly from
                ' the station of the rounded X and Y stored beside it.
                AlignmentObj.StationOffset(alignmentEntity(0).StartPoint.X, alignmentEntity(0).StartPoint.Y, station, offset)
                AlignmentCoords(j1 + 3) = Math.Round(station, 2)

                j2 = j2 + 1
            Next

            ' After the loop j1 equals Count*4, the last four slots, and alignmentEntity still
            ' holds the last sorted entity, whose end point closes the list.
            AlignmentCoords(j1) = Math.Round(alignmentEntity(0).EndPoint.X, 2)
            AlignmentCoords(j1 + 1) = Math.Round(alignmentEntity(0).EndPoint.Y, 2)
            AlignmentCoords(j1 + 2) = ElevationOrZero(SurfaceObj, AlignmentCoords(j1), AlignmentCoords(j1 + 1))
            AlignmentObj.StationOffset(alignmentEntity(0).EndPoint.X, alignmentEntity(0).EndPoint.Y, station, offset)
            AlignmentCoords(j1 + 3) = Math.Round(station, 2)

            bRetVal = True

            Return bRetVal
        Catch ex As Exception
            Dim msg As String
            msg = "GetAlignmentEntityCoords(...) failed - " + ex.Message
            Return False
        End Try
    End Function

    ' The surface elevation at X, Y to two decimals; 0 where the reach runs off the surface.
    Private Function ElevationOrZero(SurfaceObj As Surface, X As Double, Y As Double) As Double
        Try
            Return Math.Round(SurfaceObj.FindElevationAtXY(X, Y), 2)
        Catch ex As Autodesk.Civil.PointNotOnEntityException
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' True when the alignment's FirstEntity value is greater than its LastEntity value after both
    ''' are clamped to the entity count. Example: with 4 entities, FirstEntity 6 and LastEntity 2
    ''' clamp to 4 and 2, giving True.
    ''' </summary>
    Public Function AlignDirection(alignment As Alignment) As Boolean
        Dim AlignStart As Integer = alignment.Entities.FirstEntity
        Dim AlignEnd As Integer = alignment.Entities.LastEntity
        If (AlignStart > alignment.Entities.Count()) Then AlignStart = alignment.Entities.Count()
        If (AlignEnd > alignment.Entities.Count()) Then AlignEnd = alignment.Entities.Count()
        Return (AlignStart > AlignEnd)
    End Function

    ''' <summary>
    ''' Returns the first alignment label set name from LoadC3DObjectList, or an empty string when
    ''' the list is Nothing or empty.
    ''' </summary>
    Public Function GetAlignLabelGroup() As String
        Dim defaultItemValue As String = ""

        Dim Alist() As String = LoadC3DObjectList(eC3DObjectType.kAlignmentLabelSet, Nothing, Nothing)
        If ((Not Alist Is Nothing) AndAlso (Alist.Length > 0)) Then
            defaultItemValue = Alist(0)
        End If

        Return defaultItemValue
    End Function

    ''' <summary>
    ''' Prompts until exactly one alignment is picked or the user cancels, and returns its name and
    ''' site name (the None resource for a siteless one). An empty pick, a multiple pick or any
    ''' other prompt status shows a message and prompts again; only success or Cancel ends the loop.
    ''' </summary>
    Public Function SelectAlignment(ByVal PromptString As String, ByRef AlignmentName As String, ByRef SiteName As String, ByRef Emsg As String) As Boolean
        Dim bRetVal As Boolean = False

        AlignmentName = ""
        SiteName = ""

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acCurDb As Database
            Dim acCurTrans As OpenCloseTransaction
            Dim acCurEditor As Editor

            acActDoc = acAppDocMgr.MdiActiveDocument
            acCurDb = acActDoc.Database
            acCurTrans = acActDoc.TransactionManager.StartOpenCloseTransaction
            Try
                acCurEditor = acActDoc.Editor
                ' DXF group code 0 is the entity type, so the selection only accepts
                ' AECC_ALIGNMENT objects.
                Dim tyTypeValue As TypedValue = New TypedValue(0, "AECC_ALIGNMENT")
                Dim tyArrayValue(0) As TypedValue
                tyArrayValue(0) = tyTypeValue
                Dim acFilter As SelectionFilter = New SelectionFilter(tyArrayValue)
                Dim acOptions As PromptSelectionOptions = New PromptSelectionOptions
                Dim acStatus As PromptStatus

                acOptions.MessageForAdding = PromptString
                ' SingleOnly ends the selection after one pick, but the count is still checked
                ' below.
                acOptions.SingleOnly = True

                Dim bDone As Boolean = False

                While (bDone = False)
                    Dim acSSPrompt As PromptSelectionResult =
                        acCurEditor.GetSelection(acOptions, acFilter)

                    acStatus = acSSPrompt.Status
                    If acStatus = PromptStatus.OK Then
                        Dim acSSet As SelectionSet = acSSPrompt.Value

                        If (acSSet.Count < 2) And (acSSet.Count > 0) Then
                            Dim objId As ObjectId = acSSet(0).ObjectId

                            If Not objId.IsNull Then
                                Dim LineObj As Alignment = CType(acCurTrans.GetObject(objId, OpenMode.ForRead), Alignment)

                                AlignmentName = LineObj.Name
                                ' SiteNameFromAlignment opens the site in this same transaction,
                                ' before it is committed.
                                SiteName = SiteNameFromAlignment(LineObj, acCurTrans)

                                bRetVal = True
                                bDone = True
                            End If
                        ElseIf (acSSet.Count = 0) Then
                            MsgBox(My.Resources.AeccHFL_NoAlignmentsSelected,
                            vbExclamation + vbOKOnly, GetCivilAppName())
                        Else
                            MsgBox(My.Resources.AeccHFL_MoreThanOneAlignmentSelected,
                            vbExclamation + vbOKOnly, GetCivilAppName())
                        End If
                    ElseIf acStatus = PromptStatus.Cancel Then
                        bDone = True
                    Else
                        MsgBox(My.Resources.AeccHFL_NoAlignmentsSelected,
                            vbExclamation + vbOKOnly, GetCivilAppName())
                    End If
                End While

                acCurTrans.Commit()
                Return bRetVal
            Catch ex As Exception
                acCurTrans.Abort()

                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates an alignment from polyline PlineId and returns it opened ForWrite in the caller's
    ''' transaction; the conversion erases the polyline. Returns Nothing when PlineId is null or
    ''' creation gives a null id. Exceptions are rethrown wrapped, with a message naming
    ''' GetAlignmentEntity.
    ''' </summary>
    Public Function CreateAlignmentEntity(ByVal SiteName As String, ByVal PlineId As ObjectId, ByVal AlignmentName As String,
                                          ByVal AlignmentStyleName As String, ByVal AlignmentLabelSetName As String,
                                          ByVal LayerName As String, ByRef CurTransaction As OpenCloseTransaction) As Alignment
        Dim AlignmentDbObj As Alignment = Nothing

        If (Not PlineId.IsNull()) Then
            Try
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                Dim pOptions As PolylineOptions
                pOptions = New PolylineOptions
                pOptions.PlineId = PlineId
                pOptions.EraseExistingEntities = True
                pOptions.AddCurvesBetweenTangents = True

                Dim alignSiteName As String = Nothing
                If (SiteName <> GetNoneName()) Then
                    alignSiteName = SiteName
                End If

                Dim civAlignmentId As ObjectId
                civAlignmentId = Alignment.Create(civDoc, pOptions, AlignmentName, alignSiteName, LayerName, AlignmentStyleName, AlignmentLabelSetName)
                If (Not civAlignmentId.IsNull()) Then
                    AlignmentDbObj = CurTransaction.GetObject(civAlignmentId, OpenMode.ForWrite)
                End If
            Catch ex As Exception
                Dim msg As String = "GetAlignmentEntity(...) failed - " + ex.Message

                AlignmentDbObj = Nothing

                Throw New System.Exception(msg)
            End Try
        End If

        Return AlignmentDbObj
    End Function

    ''' <summary>
    ''' Finds alignment AlignName and opens it in the caller's transaction with kOpenMode. The None
    ''' site limits the search to siteless alignments; a named site limits it to that site's
    ''' alignments, and if the site does not exist every alignment in the drawing is searched.
    ''' Returns Nothing when no name matches.
    ''' </summary>
    Public Function GetAlignmentEntity(
                    ByVal AlignName As String, ByVal SiteName As String, ByRef CurTransaction As OpenCloseTransaction,
                    ByVal kOpenMode As OpenMode) As Alignment
        Dim AlignmentDbObj As Alignment = Nothing

        Try
            Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
            Dim AlignObjIdColl As ObjectIdCollection = Nothing

            If (SiteName = My.Resources.AeccHFL_None) Then
                AlignObjIdColl = civDoc.GetSitelessAlignmentIds()
            Else
                ' bForce is False, so looking up the site here never creates it.
                Dim SiteDbObj As Site = GetSiteEntity(SiteName, False, CurTransaction, OpenMode.ForRead)

                If (SiteDbObj IsNot Nothing) Then
                    AlignObjIdColl = SiteDbObj.GetAlignmentIds()
                Else
                    AlignObjIdColl = civDoc.GetAlignmentIds()
                End If
            End If

            For Each ObjAlgn As Object In AlignObjIdColl
                Dim AlignId As ObjectId = DirectCast(ObjAlgn, ObjectId)
                Dim acCurTrans2 As OpenCloseTransaction
                Dim CurAlignName As String = ""

                Try
                    ' Each name is read in its own short transaction so only the match is opened
                    ' in CurTransaction; a failure on one candidate is swallowed and the next one
                    ' is tried.
                    acCurTrans2 = Application.DocumentManager.MdiActiveDocument.TransactionManager.StartOpenCloseTransaction

                    Try
                        CurAlignName = DirectCast(acCurTrans2.GetObject(AlignId, OpenMode.ForRead), Alignment).Name()
                        acCurTrans2.Commit()

                        If (CurAlignName = AlignName) Then
                            AlignmentDbObj = CurTransaction.GetObject(AlignId, kOpenMode)

                            Exit For
                        End If
                    Catch ex As Exception
                        acCurTrans2.Abort()
                    End Try
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            Dim msg As String = "GetAlignmentEntity(...) failed - " + ex.Message

            AlignmentDbObj = Nothing

            Throw New System.Exception(msg)
        End Try

        Return AlignmentDbObj
    End Function

    ''' <summary>
    ''' Returns the id of the first alignment named AlignName. For the None site only siteless
    ''' alignments are searched; for any other value every alignment in the drawing is searched and
    ''' the site name plays no further part. ObjectId.Null means not found or an error.
    ''' </summary>
    Public Function GetAlignmentId(ByVal AlignName As String, ByVal SiteName As String) As ObjectId
        Dim AlignObjId As ObjectId = ObjectId.Null

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                Dim acDb As Database = acActDoc.Database
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                Dim AlignObjIdColl As ObjectIdCollection = Nothing

                If (SiteName = My.Resources.AeccHFL_None) Then
                    AlignObjIdColl = civDoc.GetSitelessAlignmentIds()
                Else
                    AlignObjIdColl = civDoc.GetAlignmentIds()
                End If

                For Each ObjAlgn As Object In AlignObjIdColl
                    Dim AlignId As ObjectId = DirectCast(ObjAlgn, ObjectId)
                    Dim Align As Alignment = DirectCast(tr.GetObject(AlignId, OpenMode.ForRead), Alignment)

                    If Align.Name = AlignName Then
                        AlignObjId = AlignId

                        Exit For
                    End If
                Next

                tr.Commit()
            Catch ex As Exception
                tr.Abort()

                AlignObjId = ObjectId.Null
            End Try
        Catch ex As Exception
            AlignObjId = ObjectId.Null
        End Try

        GetAlignmentId = AlignObjId
    End Function

    ''' <summary>
    ''' Lists the sample-line names of group SampleLineGroupName on the alignment, in
    ''' GetSampleLineIds order. Returns Nothing when the alignment or group is not found, and an
    ''' empty array on an exception. A null sample-line id leaves a Nothing entry at its index.
    ''' </summary>
    Public Function GetSampleLineNames(ByVal SiteName As String, ByVal AlignName As String, ByVal SampleLineGroupName As String) As String()
        Dim NameArray() As String = Nothing

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                Dim acDb As Database = acActDoc.Database
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                Dim alignDB As Alignment = GetAlignmentEntity(AlignName, SiteName, tr, OpenMode.ForRead)

                If (alignDB IsNot Nothing) Then
                    ' GetAlignmentEntity has already matched the name; this test repeats it.
                    If (alignDB.Name = AlignName) Then
                        Dim sampleLineGrpColl As ObjectIdCollection = alignDB.GetSampleLineGroupIds()

                        For Each objSLine As Object In sampleLineGrpColl
                            Dim slineId As ObjectId = DirectCast(objSLine, ObjectId)
                            Dim slineDb As SampleLineGroup = DirectCast(tr.GetObject(slineId, OpenMode.ForRead), SampleLineGroup)

                            If (slineDb.Name = SampleLineGroupName) Then
                                Dim slineIds As ObjectIdCollection = slineDb.GetSampleLineIds()
                                Dim iNumSLines As Integer
                                Dim i As Integer

                                iNumSLines = slineIds.Count()
                                ' A group with zero sample lines gives ReDim(-1), an empty array
                                ' rather than Nothing.
                                ReDim NameArray(iNumSLines - 1)

                                For i = 0 To iNumSLines - 1
                                    Dim slineId1 As ObjectId = slineIds.Item(i)

                                    If (Not slineId1.IsNull()) Then
                                        Dim slineDb1 As SampleLine = DirectCast(tr.GetObject(slineId1, OpenMode.ForRead), SampleLine)

                                        NameArray(i) = slineDb1.Name()
                                    End If
                                Next

                                Exit For
                            End If
                        Next
                    End If
                End If

                tr.Commit()
            Catch ex As Exception
                tr.Abort()

                NameArray = New String() {}
            End Try
        Catch ex As Exception
            NameArray = New String() {}
        End Try

        GetSampleLineNames = NameArray
    End Function

    ''' <summary>
    ''' Fills SampleLineDatas with one SampleLineData per sample line of the named group: name, id,
    ''' station, plan vertices and the section cut from surface SurfName. Returns True when at least
    ''' one section was found. A sample line with no section on that surface keeps a default entry
    ''' with Nothing name and lists. A missing alignment makes the next call throw, and the result
    ''' is False.
    ''' </summary>
    Public Function GetSampleLineDatas(ByVal SiteName As String, ByVal AlignName As String, ByVal SampleLineGroupName As String,
                                        ByVal SurfName As String, ByRef SampleLineDatas() As SampleLineData) As Boolean
        Dim bRetVal As Boolean = False

        ' Starts as an empty array so callers get an array rather than Nothing, even on failure.
        ReDim SampleLineDatas(-1)

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                Dim acDb As Database = acActDoc.Database
                Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
                Dim alignDB As Alignment = GetAlignmentEntity(AlignName, SiteName, tr, OpenMode.ForRead)
                Dim sampleLineGrpColl As ObjectIdCollection = alignDB.GetSampleLineGroupIds()

                For Each objSLine As Object In sampleLineGrpColl
                    Dim slineId As ObjectId = DirectCast(objSLine, ObjectId)
                    Dim slineDb As SampleLineGroup = DirectCast(tr.GetObject(slineId, OpenMode.ForRead), SampleLineGroup)

                    If (slineDb.Name = SampleLineGroupName) Then
                        Dim slineIds As ObjectIdCollection = slineDb.GetSampleLineIds()
                        Dim iNumSLines As Integer
                        Dim i As Integer

                        iNumSLines = slineIds.Count()
                        ' Output index i matches the sample line's position in GetSampleLineIds;
                        ' ExportHECRASInfo sorts the array afterwards.
                        ReDim SampleLineDatas(iNumSLines - 1)

                        For i = 0 To iNumSLines - 1
                            Dim slineId1 As ObjectId = slineIds.Item(i)

                            If (Not slineId1.IsNull()) Then
                                Dim slineDb1 As SampleLine = DirectCast(tr.GetObject(slineId1, OpenMode.ForRead), SampleLine)
                                ' The surface list is rescanned for each sample line; the first
                                ' surface named SurfName is used, and the inner loop exits whether
                                ' or not that surface has a section.
                                Dim objSurfColl As ObjectIdCollection = civDoc.GetSurfaceIds()

                                For Each objSurf As Object In objSurfColl
                                    Dim surfDb As ObjectId = DirectCast(objSurf, ObjectId)

                                    If (DirectCast(tr.GetObject(surfDb, OpenMode.ForRead), Surface).Name = SurfName) Then
                                        Dim sectionId As ObjectId = slineDb1.GetSectionId(surfDb)

                                        If (Not sectionId.IsNull) Then
                                            Dim sectionDB As Section = DirectCast(tr.GetObject(sectionId, OpenMode.ForRead), Section)
                                            Dim lineData As New SampleLineData
                                            Dim vertexData As PointData

                                            lineData.m_SampleLineName = slineDb1.Name()
                                            lineData.m_SampleLineObjectId = slineId1
                                            lineData.m_SourceSurfaceName = SurfName
                                            lineData.m_Station = slineDb1.Station()
                                            lineData.m_Section = New SectionData

                                            lineData.m_Vertices = New List(Of PointData)

                                            Dim vertices As SampleLineVertexCollection = slineDb1.Vertices
                                            For Each slvert As SampleLineVertex In vertices
                                                vertexData = New PointData
                                                vertexData.m_X = slvert.Location.X
                                                vertexData.m_Y = slvert.Location.Y
                                                vertexData.m_Z = slvert.Location.Z

                                                lineData.m_Vertices.Add(vertexData)
                                            Next

                                            Dim sectionPtData As SectionPointLocation

                                            lineData.m_Section.m_Points = New List(Of SectionPointLocation)
                                            Dim ptcoll As SectionPointCollection = sectionDB.SectionPoints
                                            ' Example: a section point at location (-12.5, 101.3)
                                            ' is stored as offset -12.5 and elevation 101.3.
                                            For Each sectionPt As SectionPoint In ptcoll
                                                sectionPtData = New SectionPointLocation
                                                sectionPtData.m_Offset = sectionPt.Location.X
                                                sectionPtData.m_Elevation = sectionPt.Location.Y

                                                lineData.m_Section.m_Points.Add(sectionPtData)
                                            Next

                                            SampleLineDatas(i) = lineData

                                            bRetVal = True
                                        End If

                                        Exit For
                                    End If
                                Next

                            End If
                        Next

                        Exit For
                    End If
                Next

                tr.Commit()
            Catch ex As Exception
                tr.Abort()

                bRetVal = False
            End Try
        Catch ex As Exception
            bRetVal = False
        End Try

        GetSampleLineDatas = bRetVal
    End Function

    ''' <summary>
    ''' Returns the name of the alignment's site, opened in the caller's transaction, or the None
    ''' resource when the alignment is siteless or its site id is null. Failures are rethrown as a
    ''' new exception naming this function.
    ''' </summary>
    Public Function SiteNameFromAlignment(Align As Alignment, ByRef CurTransaction As OpenCloseTransaction) As String
        Dim SiteName As String

        SiteName = My.Resources.AeccHFL_None
        Try
            If Not Align.IsSiteless Then
                Dim SiteId As ObjectId = Align.SiteId

                If Not SiteId.IsNull Then
                    Dim civSite As Site = CurTransaction.GetObject(SiteId, OpenMode.ForRead)

                    SiteName = civSite.Name
                End If
            End If
        Catch ex As Exception
            Dim msg As String

            msg = "SiteNameFromAlignment(...) failed - " + ex.Message
            SiteName = ""

            Throw New System.Exception(msg)
        End Try
        SiteNameFromAlignment = SiteName
    End Function

    ''' <summary>
    ''' Prompts for a single TIN surface and returns its name. Unlike SelectAlignment, an empty
    ''' pick, a multiple pick or any non-OK status ends the loop with Emsg set and returns False;
    ''' only a pick whose id is null prompts again.
    ''' </summary>
    Public Function SelectSurface(ByVal PromptString As String, ByRef SurfaceName As String, ByRef Emsg As String) As Boolean
        Dim bRetVal As Boolean = False

        SurfaceName = ""

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acCurTrans As OpenCloseTransaction
            Dim acCurEditor As Editor

            acActDoc = acAppDocMgr.MdiActiveDocument
            acCurTrans = acActDoc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim acDb As Database = acActDoc.Database

                acCurEditor = acActDoc.Editor
                ' Type filter AECC_TIN_SURFACE admits TIN surfaces only, so other surface kinds
                ' cannot be picked.
                Dim tyTypeValue As TypedValue = New TypedValue(0, "AECC_TIN_SURFACE")
                Dim tyArrayValue(0) As TypedValue
                tyArrayValue(0) = tyTypeValue
                Dim acFilter As SelectionFilter = New SelectionFilter(tyArrayValue)
                Dim acOptions As PromptSelectionOptions = New PromptSelectionOptions

                acOptions.MessageForAdding = PromptString
                acOptions.SingleOnly = True

                Dim bDone As Boolean = False

                While (bDone = False)
                    Dim acSSPrompt As PromptSelectionResult = acCurEditor.GetSelection(acOptions, acFilter)

                    If acSSPrompt.Status = PromptStatus.OK Then
                        Dim acSSet As SelectionSet = acSSPrompt.Value

                        If (acSSet.Count < 2) And (acSSet.Count > 0) Then
                            Dim objId As ObjectId = acSSet(0).ObjectId

                            If Not objId.IsNull Then
                                Dim LineObj As Surface = CType(acCurTrans.GetObject(objId, OpenMode.ForRead), Surface)

                                SurfaceName = LineObj.Name

                                bRetVal = True
                                bDone = True
                            End If
                        ElseIf (acSSet.Count = 0) Then
                            Emsg = My.Resources.AeccHFL_NoSurfacesSelected
                            bDone = True
                        Else
                            Emsg = My.Resources.AeccHFL_MoreThanOneSurfaceSelected
                            bDone = True
                        End If
                    Else
                        Emsg = My.Resources.AeccHFL_NoSurfacesSelected
                        bDone = True
                    End If
                End While

                acCurTrans.Commit()
            Catch ex As Exception
                acCurTrans.Abort()

                bRetVal = False
            End Try
        Catch ex As Exception
            bRetVal = False
        End Try

        SelectSurface = bRetVal
    End Function

    ''' <summary>
    ''' Returns the first surface named SurfaceName opened ForRead in the caller's transaction, or
    ''' Nothing when none matches; exceptions are rethrown wrapped.
    ''' </summary>
    Public Function GetSurfaceEntity(ByVal SurfaceName As String, ByRef CurTransaction As OpenCloseTransaction) As Surface
        Dim SurfaceDbObj As Surface = Nothing

        Try
            Dim objSurfColl As ObjectIdCollection = CivilApplication.ActiveDocument.GetSurfaceIds()

            For Each ObjSurf As Object In objSurfColl
                Dim SurfId As ObjectId = DirectCast(ObjSurf, ObjectId)
                Dim SurfDb As Surface = CurTransaction.GetObject(SurfId, OpenMode.ForRead)

                If SurfDb.Name = SurfaceName Then
                    SurfaceDbObj = SurfDb
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim msg As String = "GetSurfaceEntity(...) failed - " + ex.Message

            SurfaceDbObj = Nothing

            Throw New System.Exception(msg)
        End Try

        GetSurfaceEntity = SurfaceDbObj
    End Function

    ''' <summary>
    ''' Number of surfaces in the active Civil document; 0 on any failure.
    ''' </summary>
    Public Function GetSurfaceCount() As Integer
        Dim count As Integer = 0

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                count = CivilApplication.ActiveDocument.GetSurfaceIds().Count()

                tr.Commit()
            Catch ex As Exception
                tr.Abort()

                count = 0
            End Try
        Catch ex As Exception
            count = 0
        End Try

        GetSurfaceCount = count
    End Function

    ''' <summary>
    ''' Asks for an insertion point, then builds a stage-storage table through CoreStuff.CreateTable
    ''' from the caller's rows with seven header columns: elevation, area, depth, and incremental
    ''' and total volumes for the average-end and conic methods. Unit labels follow GetUnits.
    ''' Returns False when the pick is declined or anything throws.
    ''' </summary>
    Public Function AddStageStorageTables(kTableType As eC3DStorageTableType, RowDatas As List(Of CoreStuff.RowData)) As Boolean
        Dim bRetVal As Boolean = False

        Dim Emsg As String
        Dim insertPoint As New Point3d()

        Try
            Emsg = My.Resources.AeccHFL_PickPointForTable
            ' Nothing is built when the user declines the pick, and the result then stays False.
            If (CoreStuff.GetPickPoint(Emsg, insertPoint)) Then
                Dim strAreaUnit As String = ""
                Dim strLengthUnit As String = ""
                Dim strVolumeUnit As String = ""

                Dim unit = GetUnits()
                Select Case unit
                    Case eC3DUnitsType.kFeet
                        strLengthUnit = My.Resources.AeccHFL_ft
                        strAreaUnit = My.Resources.AeccHFL_sq_ft
                        strVolumeUnit = My.Resources.AeccHFL_cu_ft
                    Case eC3DUnitsType.kMeters
                        strLengthUnit = My.Resources.AeccHFL_m
                        strAreaUnit = My.Resources.AeccHFL_sq_m
                        strVolumeUnit = My.Resources.AeccHFL_cu_m
                    Case Else
                End Select

                Dim tblData As CoreStuff.TableData
                tblData = New CoreStuff.TableData
                tblData.m_Location = insertPoint
                tblData.m_Title = My.Resources.AeccHFL_StageStorageTable
                tblData.m_TitleHeight = 6.0
                tblData.m_TitleAlignment = CoreStuff.eCellAlignment.kMiddleCenter
                tblData.m_HeaderRowHeight = 5.0
                tblData.m_RowDatas = RowDatas
                tblData.m_HeaderDatas = New List(Of CoreStuff.HeaderData)

                ' Header width is estimated at 5.5 drawing units per character of the longest
                ' header line and replaces the 20.0 default.
                Dim textWidth = 5.5
                For i As Integer = 0 To 6
                    Dim hdrData As CoreStuff.HeaderData
                    hdrData = New CoreStuff.HeaderData
                    hdrData.m_Width = 20.0
                    hdrData.m_kAlignment = CoreStuff.eCellAlignment.kBottomCenter
                    hdrData.m_TextHeight = 5.0
                    Dim FirstLine As String = ""
                    Dim SecondLine As String = ""
                    Dim ThirdLine As String = ""
                    Dim headerAll As String = ""
                    Select Case i
                        Case 0
                            FirstLine = My.Resources.AeccHFL_Elev
                            headerAll = FirstLine
                        Case 1
                            FirstLine = My.Resources.AeccHFL_Area
                            ' Area and depth use FirstLine and ThirdLine only, so their header
                            ' text has two lines, while the volume headers have three.
                            ThirdLine = "(" + strAreaUnit + ")"
                            headerAll = FirstLine + vbNewLine + ThirdLine
                        Case 2
                            FirstLine = My.Resources.AeccHFL_Depth
                            ThirdLine = "(" + strLengthUnit + ")"
                            headerAll = FirstLine + vbNewLine + ThirdLine
                        Case 3
                            FirstLine = My.Resources.AeccHFL_AvgEnd
                            SecondLine = My.Resources.AeccHFL_IncVol
                            ThirdLine = "(" + strVolumeUnit + ")"
                            headerAll = FirstLine + vbNewLine + SecondLine + vbNewLine + ThirdLine
                        Case 4
                            FirstLine = My.Resources.AeccHFL_AvgEnd
                            SecondLine = My.Resources.AeccHFL_TotalVol
                            ThirdLine = "(" + strVolumeUnit + ")"
                            headerAll = FirstLine + vbNewLine + SecondLine + vbNewLine + ThirdLine
                        Case 5
                            FirstLine = My.Resources.AeccHFL_Conic
                            SecondLine = My.Resources.AeccHFL_IncVol
                            ThirdLine = "(" + strVolumeUnit + ")"
                            headerAll = FirstLine + vbNewLine + SecondLine + vbNewLine + ThirdLine
                        Case 6
                            FirstLine = My.Resources.AeccHFL_Conic
                            SecondLine = My.Resources.AeccHFL_TotalVol
                            ThirdLine = "(" + strVolumeUnit + ")"
                            headerAll = FirstLine + vbNewLine + SecondLine + vbNewLine + ThirdLine
                        Case Else
                    End Select
                    ' A header whose first-line resource is empty is left out of the table.
                    If (FirstLine.Length > 0) Then
                        Dim maxlen As Double = FirstLine.Length
                        If (SecondLine.Length > maxlen) Then maxlen = SecondLine.Length
                        If (ThirdLine.Length > maxlen) Then maxlen = ThirdLine.Length
                        ' Example: if the longest of the three lines has 10 characters, the column
                        ' is 10 * 5.5 = 55 units wide.
                        hdrData.m_Width = maxlen * textWidth
                        hdrData.m_Value = headerAll

                        tblData.m_HeaderDatas.Add(hdrData)
                    End If
                Next

                bRetVal = CoreStuff.CreateTable(tblData, "StageStorageTableStyle", 3.0)
            End If

        Catch ex As Exception
            bRetVal = False
        End Try

        AddStageStorageTables = bRetVal
    End Function

    ''' <summary>
    ''' Writes HEC-RAS data to Filename. It loads and sorts the sample-line sections, writes the
    ''' header, then the stream network from the alignment coordinates, then the cross sections. The
    ''' river name defaults to the alignment name, which also stands in for the reach name when the
    ''' site is None. Returns True only when all three parts were written.
    ''' </summary>
    Public Function ExportHECRASInfo(
                    ByVal Filename As String, ByVal RiverName As String, ByVal SurfaceName As String,
                    ByVal AlignName As String, SiteName As String, ByVal SLGrpName As String) As Boolean
        Dim bRetVal As Boolean = False

        Try
            Dim acAppDocMgr As DocumentCollection = Application.DocumentManager
            Dim acActDoc As Document
            Dim acTransMgr As TransactionManager
            Dim tr As OpenCloseTransaction

            acActDoc = acAppDocMgr.MdiActiveDocument
            acTransMgr = acActDoc.TransactionManager
            tr = acTransMgr.StartOpenCloseTransaction()
            Try
                Dim acDb As Database = acActDoc.Database

                Dim fnum As Integer

                fnum = FreeFile()

                ' Output mode creates the file or overwrites an existing one, so a run that finds
                ' no sections still leaves an empty file.
                FileOpen(fnum, Filename, Microsoft.VisualBasic.OpenMode.Output)
                Try
                    Dim SampleLineDatas() As SampleLineData = Nothing

                    If GetSampleLineDatas(SiteName, AlignName, SLGrpName, SurfaceName, SampleLineDatas) Then
                        Dim iNumSampleLines As Integer = SampleLineDatas.Length

                        If iNumSampleLines > 0 Then
                            ' Sorting happens on the array from GetSampleLineDatas before the
                            ' header count and the cross-section output use it.
                            SortFunctions.QuickSortSampleLines(SampleLineDatas, 0.0#, iNumSampleLines - 1)

                            Dim RiverNameTemp As String

                            RiverNameTemp = AlignName
                            If (RiverName <> "") Then
                                RiverNameTemp = RiverName
                            End If

                            Dim SiteName1 As String

                            SiteName1 = SiteName
                            If (SiteName1 = My.Resources.AeccHFL_None) Then
                                SiteName1 = AlignName
                            End If

                            ' The header count is the full array length, which includes default
                            ' entries for sample lines that had no section.
                            ExportFuncs.ExportHECRASHeader(fnum, RiverNameTemp, iNumSampleLines)

                            Dim AlignDb As Alignment = GetAlignmentEntity(AlignName, SiteName, tr, OpenMode.ForRead)

                            If (AlignDb IsNot Nothing) Then
                                Dim SurfDb As Surface = GetSurfaceEntity(SurfaceName, tr)

                                If (SurfDb IsNot Nothing) Then
                                    ' VertCoords starts with one slot; GetAlignmentEntityCoords
                                    ' redimensions it through ByRef.
                                    Dim VertCoords(0) As Double, bIsReversed As Boolean = False

                                    If GetAlignmentEntityCoords(AlignDb, SurfDb, VertCoords, bIsReversed) Then

                                    ' The stream network is written before the cross sections and
                                    ' after the header already in the file.
                                    ExportFuncs.ExportHECRASStreamNetwork(fnum, RiverNameTemp, bIsReversed, SiteName1, VertCoords, AlignDb.StartingStation)
                                    ExportFuncs.ExportHECRASSampleLines(fnum, SampleLineDatas, AlignDb, RiverNameTemp, SiteName1, tr)
                                    CoreStuff.CmdLine(My.Resources.AeccHFL_StreamExportedTo + " " + Filename)
                                    CoreStuff.CmdLine("")

                                    bRetVal = True
                                    End If
                                End If
                            End If
                        Else
                            MsgBox(My.Resources.AeccHFL_NoSections_Exiting, vbOKOnly)
                        End If
                    End If

                    tr.Commit()

                    ' The file is closed on both the success and the exception path of this block.
                    FileClose(fnum)
                Catch ex1 As Exception
                    tr.Abort()

                    FileClose(fnum)

                    bRetVal = False
                End Try
            Catch ex As Exception
                tr.Abort()

                bRetVal = False
            End Try
        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    ''' <summary>
    ''' Measures where picked bank lines cross one sample line. Objects in
    ''' CoreStuff.m_SelectionSets(0) are left banks and those in (1) right banks. A non-alignment
    ''' object becomes a bank alignment in a site named from the bank prefix and the reach display
    ''' name. BankLeft and BankRight get the distance from the sample line's start vertex to the
    ''' crossing divided by its start-to-end length; LSta and RSta get the crossing's station on the
    ''' bank.
    ''' </summary>
    Public Function CreateBanks(Reach As Alignment, sampLine As SampleLineData, ByRef BankLeft As Double, ByRef BankRight As Double, ByRef LSta As Double, ByRef RSta As Double) As Boolean
        Dim bRetVal As Boolean = False

        Try
            Dim trMgr As TransactionManager
            trMgr = Application.DocumentManager.MdiActiveDocument.TransactionManager
            Dim label As String = My.Resources.AeccHFL_BankDash + Reach.DisplayName()
            Dim trOpen As OpenCloseTransaction = trMgr.StartOpenCloseTransaction()
            Dim sitedb As Site = Nothing
            Try
                ' bForce is True, so the bank site is created here if missing and committed before
                ' the later lookups search for it.
                sitedb = GetSiteEntity(label, True, trOpen, OpenMode.ForRead)

                trOpen.Commit()
            Catch ex As Exception
                trOpen.Abort()
                Throw
            End Try

            ' Only the first and last vertices are used; an empty vertex list throws and the
            ' function returns False.
            Dim sampleLineStartVertex As PointData = sampLine.m_Vertices.Item(0)
            Dim sampleLineEndVertex As PointData = sampLine.m_Vertices.Item(sampLine.m_Vertices.Count() - 1)
            ' Straight plan distance between the first and last vertex, the denominator of the
            ' bank ratios; when both ends coincide it is 0 and the Double division yields Infinity
            ' or NaN.
            Dim distBetweenSampStartEndVertices As Double = Math.Sqrt((sampleLineEndVertex.m_Y - sampleLineStartVertex.m_Y) ^ 2 + (sampleLineEndVertex.m_X - sampleLineStartVertex.m_X) ^ 2)
            Dim RchStyle = Reach.StyleName()
            Dim AlignLabelGroup = GetAlignLabelGroup()
            ' New bank alignments take the reach's style, the first alignment label set and the
            ' drawing's default alignment layer.
            Dim RchLayer As String = CivilApplication.ActiveDocument.Settings.DrawingSettings.ObjectLayerSettings.GetObjectLayerSetting(SettingsObjectLayerType.Alignment).LayerName
            Dim kount = 0
            Dim numGood = 0

            For LeftRight As Integer = 0 To 1
                Dim CurName As String = ""

                If (LeftRight = 0) Then
                    CurName = My.Resources.AeccHFL_LeftBankDash
                Else
                    CurName = My.Resources.AeccHFL_RightBankDash
                End If

                ' A Nothing selection set skips that side, and that side then adds to neither
                ' counter.
                Dim LeftRightSss As SelectionSet = CoreStuff.m_SelectionSets(LeftRight)

                If (LeftRightSss IsNot Nothing) Then
                    For Each LeftRightItem As SelectedObject In LeftRightSss
                        kount += 1

                        Dim ObjId As ObjectId = LeftRightItem.ObjectId

                        If (Not ObjId.IsNull) Then
                            Dim CurAlign As Alignment = Nothing

                            Try
                                Dim CurTrans As OpenCloseTransaction = trMgr.StartOpenCloseTransaction()

                                If (CurTrans IsNot Nothing) Then
                                    Try
                                        ' DirectCast throws when the picked object is not an
                                        ' alignment, which sends control to the catch block below
                                        ' that builds an alignment from it.
                                        CurAlign = DirectCast(CurTrans.GetObject(ObjId, OpenMode.ForRead), Alignment)

                                        ' The probe transaction is aborted, and the bank is
                                        ' reopened ForWrite in a fresh transaction together with
                                        ' the sample line.
                                        CurTrans.Abort()

                                        CurAlign = Nothing

                                        Dim openTrans As OpenCloseTransaction = trMgr.StartOpenCloseTransaction()
                                        Dim sampleLineObj As SampleLine = openTrans.GetObject(sampLine.m_SampleLineObjectId, OpenMode.ForRead)

                                        CurAlign = DirectCast(openTrans.GetObject(ObjId, OpenMode.ForWrite), Alignment)
                                        If (CurAlign IsNot Nothing) Then
                                            Select Case LeftRight
                                                Case 0
                                                    Dim distanceToIntesectPoint As Double = 0.0#
                                                    If DistanceToAndStationAtIntersectionPoint(CurAlign, sampleLineObj, sampleLineStartVertex, distanceToIntesectPoint, LSta) Then
                                                        ' Example: a sample line from (0,0) to (100,0) and a
                                                        ' bank crossing at (30,0) give BankLeft = 30 / 100 =
                                                        ' 0.3.
                                                        BankLeft = distanceToIntesectPoint / distBetweenSampStartEndVertices
                                                        openTrans.Commit()
                                                        numGood += 1
                                                    Else
                                                        openTrans.Abort()
                                                    End If
                                                Case 1
                                                    Dim distanceToIntesectPoint As Double = 0.0#
                                                    If DistanceToAndStationAtIntersectionPoint(CurAlign, sampleLineObj, sampleLineStartVertex, distanceToIntesectPoint, RSta) Then
                                                        BankRight = distanceToIntesectPoint / distBetweenSampStartEndVertices
                                                        openTrans.Commit()
                                                        numGood += 1
                                                    Else
                                                        openTrans.Abort()
                                                    End If
                                                Case Else
                                            End Select
                                        Else
                                            openTrans.Abort()
                                        End If

                                    Catch ex As Exception
                                        CurAlign = Nothing

                                        CurTrans.Abort()

                                        Dim trMgr1 As TransactionManager = Application.DocumentManager.MdiActiveDocument.TransactionManager
                                        Dim CurTrans1 As OpenCloseTransaction = trMgr1.StartOpenCloseTransaction()
                                        Dim sampleLineObj As SampleLine = CurTrans1.GetObject(sampLine.m_SampleLineObjectId, OpenMode.ForRead)

                                        ' The bank's name is its side's prefix plus the reach
                                        ' display name, so it never takes the reach's own name.
                                        Dim bankName As String = CurName + Reach.DisplayName()

                                        Select Case LeftRight
                                            Case 0
                                                ' A bank alignment made from this polyline in an
                                                ' earlier run is found by name and reused before a
                                                ' new one is created.
                                                CurAlign = GetAlignmentEntity(bankName, label, CurTrans1, OpenMode.ForWrite)

                                                If (CurAlign Is Nothing) Then
                                                    ' CreateAlignmentEntity erases the source polyline,
                                                    ' and Reverse flips the new bank's direction, as
                                                    ' AddAlignment does for reaches.
                                                    CurAlign = CreateAlignmentEntity(label, ObjId, bankName, RchStyle, AlignLabelGroup, RchLayer, CurTrans1)
                                                    If (CurAlign IsNot Nothing) Then
                                                        CurAlign.Reverse()
                                                    End If
                                                End If

                                                If (CurAlign IsNot Nothing) Then
                                                    Dim distanceToIntesectPoint As Double = 0.0#
                                                    If DistanceToAndStationAtIntersectionPoint(CurAlign, sampleLineObj, sampleLineStartVertex, distanceToIntesectPoint, LSta) Then
                                                        BankLeft = distanceToIntesectPoint / distBetweenSampStartEndVertices
                                                        CurTrans1.Commit()
                                                        numGood += 1
                                                    Else
                                                        CurTrans1.Abort()
                                                    End If
                                                Else
                                                    CurTrans1.Abort()
                                                End If
                                            Case 1
                                                CurAlign = GetAlignmentEntity(bankName, label, CurTrans1, OpenMode.ForWrite)

                                                If (CurAlign Is Nothing) Then
                                                    CurAlign = CreateAlignmentEntity(label, ObjId, bankName, RchStyle, AlignLabelGroup, RchLayer, CurTrans1)
                                                    If (CurAlign IsNot Nothing) Then
                                                        CurAlign.Reverse()
                                                    End If
                                                End If

                                                If (CurAlign IsNot Nothing) Then
                                                    Dim distanceToIntesectPoint As Double = 0.0#
                                                    If DistanceToAndStationAtIntersectionPoint(CurAlign, sampleLineObj, sampleLineStartVertex, distanceToIntesectPoint, RSta) Then
                                                        BankRight = distanceToIntesectPoint / distBetweenSampStartEndVertices
                                                        CurTrans1.Commit()
                                                        numGood += 1
                                                    Else
                                                        CurTrans1.Abort()
                                                    End If
                                                Else
                                                    CurTrans1.Abort()
                                                End If
                                            Case Else
                                        End Select
                                    End Try
                                End If
                            Catch ex As Exception
                                'do nothing
                            End Try
                        End If
                    Next
                End If
            Next

            ' Example: one left and one right bank that both cross give kount 2 and numGood 2, so
            ' True; a single selected object gives False even when it succeeds.
            If kount > 1 And kount = numGood Then
                bRetVal = True
            End If

        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    ''' <summary>
    ''' Intersects the alignment with the sample line and takes the first crossing point. Distance
    ''' is the plan distance from StartVertex to that point, and Station is its station on the
    ''' alignment. Returns False with both outputs 0 when either object is Nothing or there is no
    ''' crossing, because reading Item(0) of an empty collection throws and is caught.
    ''' </summary>
    Public Function DistanceToAndStationAtIntersectionPoint(ByRef AlignmentObj As Alignment, SampleLineDbObj As SampleLine, StartVertex As PointData, ByRef Distance As Double, ByRef Station As Double) As Boolean
        Const geomExt As Integer = 0
        Const Chord As Integer = 0
        Dim RetVal As Boolean = False

        Distance = 0.0
        Station = 0.0

        If ((AlignmentObj IsNot Nothing) AndAlso (SampleLineDbObj IsNot Nothing)) Then
            Dim point3DColl As New Point3dCollection
            Dim plane3D As New Plane

            Try
                Dim defy As Double = 0.0

                ' ExtendArgument extends the sample line, not the alignment, so a bank lying
                ' beyond the sample line's ends can still give a crossing.
                Call AlignmentObj.IntersectWith(SampleLineDbObj, Intersect.ExtendArgument, plane3D, point3DColl, New IntPtr(geomExt), New IntPtr(Chord))

                Dim X As Double = point3DColl.Item(0).X()
                Dim Y As Double = point3DColl.Item(0).Y()

                ' Z is ignored; only X and Y enter the distance.
                Distance = Math.Sqrt((StartVertex.m_Y - Y) ^ 2 + (StartVertex.m_X - X) ^ 2)

                ' The offset output lands in defy and is discarded; only the station is kept.
                AlignmentObj.StationOffset(X, Y, Station, defy)

                RetVal = True
            Catch ex As Exception
                'do nothing
            End Try
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Builds the path of a help file in the Help folder under the application's directory; the
    ''' file's existence is not checked.
    ''' </summary>
    Public Function getReportsHelpFile(ByVal fnHelpFile As String) As String
        getReportsHelpFile = My.Application.Info.DirectoryPath() + "\Help\" + fnHelpFile
    End Function

End Module

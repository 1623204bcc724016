' Supplies the add-in's commands with helpers for the active AutoCAD document. They let the user
' pick polylines or alignments, copy polyline vertices into plain data, find or create layers and
' table styles, and draw lines, polylines and tables in the current space. Most methods wrap their
' edits in a document lock and an open/close transaction, commit on success and abort on
' exception, and return False, an empty string or ObjectId.Null on failure rather than throwing. A
' single pick is kept in the shared m_SelectionSets array under a caller-chosen index until
' ClearSelectionSet empties that slot. CreateTable calls GetTableStyleId first so the style exists
' before the table is built from the TableData structures.
Imports System.IO
Imports System.Runtime.InteropServices

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Imports acApp = Autodesk.AutoCAD.Runtime
Imports acGeo = Autodesk.AutoCAD.Geometry
Imports acInt = Autodesk.AutoCAD.Internal
Imports acInp = Autodesk.AutoCAD.EditorInput
Imports acWnd = Autodesk.AutoCAD.Windows
Imports acPal = Autodesk.AutoCAD.Windows.ToolPalette

Public Module CoreStuff

    ''' <summary>
    ''' An upper bound of 1 gives two slots, indices 0 and 1. SelectSinglePolylineOrAlignment fills
    ''' a slot and ClearSelectionSet empties it; any other index makes SetValue throw.
    ''' </summary>
    Public m_SelectionSets(1) As SelectionSet

#Region "Structures"

    ''' <summary>
    ''' Each value equals the matching CellAlignment member, so the table structures can carry an
    ''' alignment and CreateTable can assign it straight to a cell's Alignment.
    ''' </summary>
    Public Enum eCellAlignment
        kBottomCenter = CellAlignment.BottomCenter
        kBottomLeft = CellAlignment.BottomLeft
        kBottomRight = CellAlignment.BottomRight
        kMiddleCenter = CellAlignment.MiddleCenter
        kMiddleLeft = CellAlignment.MiddleLeft
        kMiddleRight = CellAlignment.MiddleRight
        kTopCenter = CellAlignment.TopCenter
        kTopLeft = CellAlignment.TopLeft
        kTopRight = CellAlignment.TopRight
    End Enum

    ''' <summary>
    ''' ConvertLWPolylineToPlineData fills this record. Coordinates holds one two-element list [X,
    ''' Y] per vertex, in vertex order.
    ''' </summary>
    Public Structure PlineData
        Public Elevation As Double
        Public Area As Double
        Public Coordinates As List(Of List(Of Double))
    End Structure

    ''' <summary>
    ''' CreateTable lays the table out as row 0 for the title, row 1 for the headers and rows 2
    ''' onward for m_RowDatas in list order. The number of header entries sets the column count, and
    ''' m_HeaderDatas needs at least one entry because the width of column 0 is read from index 0.
    ''' </summary>
    Public Structure TableData
        Public m_Location As Point3d
        Public m_Title As String
        Public m_TitleHeight As Double
        Public m_TitleAlignment As eCellAlignment
        Public m_HeaderRowHeight As Double
        Public m_HeaderDatas As List(Of HeaderData)
        Public m_RowDatas As List(Of RowData)
    End Structure

    ''' <summary>
    ''' Describes one column. m_Width is the starting column width, which CreateTable may widen to
    ''' fit cell text.
    ''' </summary>
    Public Structure HeaderData
        Public m_Value As String
        Public m_Width As Double
        Public m_TextHeight As Double
        Public m_kAlignment As eCellAlignment
    End Structure

    ''' <summary>
    ''' m_Cells must have exactly one entry per table column, or CreateTable leaves the row's cells
    ''' empty.
    ''' </summary>
    Public Structure RowData
        Public m_RowHeight As Double
        Public m_Cells As List(Of CellData)
    End Structure

    Public Structure CellData
        Public m_Value As String
        Public m_kAlignment As eCellAlignment
        Public m_TextHeight As Double
    End Structure
#End Region

#Region "Easy Pl/Alignment Selection"
    ''' <summary>
    ''' Prompts until the user picks one polyline or alignment, or cancels. Returns True only after
    ''' the picked set has been stored in m_SelectionSets(Index); a cancel returns False and leaves
    ''' that slot unchanged.
    ''' </summary>
    Public Function SelectSinglePolylineOrAlignment(ByVal PromptString As String, _
                                                    ByVal Index As Integer, _
                                                    ByRef Emsg As String) As Boolean

        SelectSinglePolylineOrAlignment = False

        Try

            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim acEd As Editor = acDoc.Editor

                ' The "<or" and "or>" operator entries bracket the three start-name tests, so an
                ' entity passes if its DXF type is POLYLINE, LWPOLYLINE or AECC_ALIGNMENT. Five
                ' entries need an upper bound of 4.
                Dim acPLineAlign(4) As TypedValue

                acPLineAlign.SetValue(New TypedValue(DxfCode.Operator, "<or"), 0)
                acPLineAlign.SetValue(New TypedValue(DxfCode.Start, "Polyline"), 1)
                acPLineAlign.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
                acPLineAlign.SetValue(New TypedValue(DxfCode.Start, "AECC_ALIGNMENT"), 3)
                acPLineAlign.SetValue(New TypedValue(DxfCode.Operator, "or>"), 4)

                Dim acSelFtrPLineAlign As SelectionFilter = New SelectionFilter(acPLineAlign)

                Dim acSelPromptOptsPoly As PromptSelectionOptions = New PromptSelectionOptions()
                acSelPromptOptsPoly.MessageForAdding = PromptString
                ' SingleOnly ends the prompt after the first pick instead of letting the user keep
                ' adding objects.
                acSelPromptOptsPoly.SingleOnly = True

                Dim SelectionDone As Boolean = False
                ' The loop ends only when a set has been stored or the user cancels. Any other
                ' status, such as an empty Enter or an error, shows the warning and prompts again.
                Do Until SelectionDone = True

                    Dim acSelPromptResPoly As PromptSelectionResult = acEd.GetSelection(acSelPromptOptsPoly, acSelFtrPLineAlign)

                    Select Case acSelPromptResPoly.Status

                        Case PromptStatus.OK

                            Dim TmpSelectionSet As SelectionSet = acSelPromptResPoly.Value

                            ' A set of fewer than two objects is stored. Two or more shows a
                            ' warning, and the loop asks again.
                            If TmpSelectionSet.Count < 2 Then

                                ' An Index other than 0 or 1 throws here. The handler below then
                                ' aborts and returns False even though the user made a valid pick.
                                m_SelectionSets.SetValue(TmpSelectionSet, Index)

                                SelectionDone = True
                                SelectSinglePolylineOrAlignment = True

                            ElseIf TmpSelectionSet.Count >= 2 Then

                                MsgBox(My.Resources.AeccHFL_MoreThanOnePLineOrAlignmentSelected, vbExclamation, GetCivilAppName())

                            Else

                                MsgBox(My.Resources.AeccHFL_NoPlineOrAlignmentSelected, vbExclamation, GetCivilAppName())

                            End If


                        ' A cancel leaves the result False.
                        Case PromptStatus.Cancel
                            SelectionDone = True

                        Case Else
                            MsgBox(My.Resources.AeccHFL_NoPlineOrAlignmentSelected, vbExclamation, GetCivilAppName())

                    End Select


                Loop


                acTransaction.Commit()

            Catch ex As Exception

                ' Anything thrown inside the prompt loop lands here. The outer handler catches
                ' failures that happen before a transaction exists, such as when no document is
                ' active.
                acTransaction.Abort()

                SelectSinglePolylineOrAlignment = False

            End Try

        Catch ex As Exception
            SelectSinglePolylineOrAlignment = False

        End Try

    End Function

    ''' <summary>
    ''' Returns False without prompting when Plines is Nothing. Each picked polyline is opened for
    ''' write, optionally moved to NewLayerName, converted and appended to Plines. The return value
    ''' is the result of the last conversion only: if three are picked and only the third fails, two
    ''' records are added and the result is False.
    ''' </summary>
    Public Function SelectPolylines(ByVal PromptString As String, _
                                    ByVal bChangeLayer As Boolean, _
                                    ByVal NewLayerName As String, _
                                    ByRef Plines As List(Of PlineData), _
                                    ByRef Emsg As String) As Boolean

        SelectPolylines = False

        If Not Plines Is Nothing Then

            Try
                Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
                ' The AutoWrite lock allows the layer change to be written even when the call does
                ' not come from inside a command.
                Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

                Try
                    Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                    Try
                        Dim acEd As Editor = acDoc.Editor

                        ' Four entries: the or-brackets around the POLYLINE and LWPOLYLINE start
                        ' names. Alignments are not accepted here.
                        Dim acPLine(3) As TypedValue
                        acPLine.SetValue(New TypedValue(DxfCode.Operator, "<or"), 0)
                        acPLine.SetValue(New TypedValue(DxfCode.Start, "Polyline"), 1)
                        acPLine.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
                        acPLine.SetValue(New TypedValue(DxfCode.Operator, "or>"), 3)

                        Dim acSelFtrPLine As SelectionFilter = New SelectionFilter(acPLine)

                        Dim acSelPromptOptsPoly As PromptSelectionOptions = New PromptSelectionOptions()
                        acSelPromptOptsPoly.MessageForAdding = PromptString

                        Dim SelectionDone As Boolean = False
                        Do Until SelectionDone = True

                            Dim acSelPromptResPoly As PromptSelectionResult = acEd.GetSelection(acSelPromptOptsPoly, acSelFtrPLine)

                            Select Case acSelPromptResPoly.Status

                                Case PromptStatus.OK

                                    Dim acSSet As SelectionSet = acSelPromptResPoly.Value
                                    ' An empty set shows a warning, and the loop prompts again.
                                    If acSSet.Count > 0 Then

                                        For Each objId As ObjectId In acSSet.GetObjectIds
                                            If Not objId.IsNull Then
                                                ' Opened for write because the entity's layer may be
                                                ' changed below.
                                                Dim acEnt As Entity = acTransaction.GetObject(objId, OpenMode.ForWrite)
                                                ' LWPOLYLINE entities open as Polyline. Old-style
                                                ' polylines fail the TryCast, so an in-memory
                                                ' Polyline is built from them with ConvertFrom;
                                                ' False keeps the object id on the source entity.
                                                ' The copy is used only to read vertices and is
                                                ' never added to the database.
                                                Dim acPolyline As Polyline = TryCast(acEnt, Polyline)
                                                If acPolyline Is Nothing Then
                                                    acPolyline = New Polyline()
                                                    acPolyline.ConvertFrom(acEnt, False)
                                                End If

                                                ' Assigning a layer name that does not exist throws.
                                                ' That aborts the transaction, so no layer changes
                                                ' are kept, but records already added to Plines
                                                ' remain. Calling EnsureLayer first avoids this.
                                                If bChangeLayer = True Then
                                                    acEnt.Layer = NewLayerName
                                                End If

                                                Dim NewPlineData As PlineData = New PlineData
                                                ' Overwritten for each object, so only the last
                                                ' conversion decides the return value.
                                                SelectPolylines = ConvertLWPolylineToPlineData(acPolyline, NewPlineData)
                                                If SelectPolylines Then
                                                    Plines.Add(NewPlineData)
                                                End If

                                                ' Any processed id ends the prompt loop once this
                                                ' pass over the set finishes.
                                                SelectionDone = True

                                            End If
                                        Next

                                    Else
                                        MsgBox(My.Resources.AeccHFL_NoPlineSelected, vbExclamation, GetCivilAppName())
                                    End If



                                Case PromptStatus.Cancel
                                    SelectionDone = True

                                Case Else
                                    MsgBox(My.Resources.AeccHFL_NoPlineSelected, vbExclamation, GetCivilAppName())

                            End Select


                        Loop

                        ' Commit keeps the layer changes made to the picked entities.
                        acTransaction.Commit()
                        acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                    Catch ex As Exception
                        acTransaction.Abort()

                        acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                        SelectPolylines = False
                    End Try

                Catch ex As Exception

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    SelectPolylines = False
                End Try
                End Using

            Catch ex As Exception
                SelectPolylines = False
            End Try

        End If

    End Function

#End Region

#Region "SelectionSet Methods"

    ''' <summary>
    ''' Index must be 0 or 1. Any other value makes SetValue throw, and this method has no handler
    ''' for it.
    ''' </summary>
    Public Function ClearSelectionSet(ByVal Index As Integer) As Boolean
        m_SelectionSets.SetValue(Nothing, Index)
        Return True
    End Function
#End Region

#Region "Drawing and DWG file name functions"

    ''' <summary>
    ''' Returns the folder of the active database's file name. Any exception, such as when no
    ''' document is active, gives an empty string.
    ''' </summary>
    Public Function GetDwgPath() As String
        'Returns the drawing path
        Dim DwgPath As String = ""

        Try
            DwgPath = Path.GetDirectoryName(Application.DocumentManager.MdiActiveDocument.Database.Filename)
        Catch ex As Exception
            DwgPath = ""
        End Try


        Return DwgPath
    End Function
    ''' <summary>
    ''' Returns the active document's Name, or an empty string when reading it throws.
    ''' </summary>
    Public Function GetDwgName() As String
        Dim DwgName As String = ""

        Try
            DwgName = Application.DocumentManager.MdiActiveDocument.Name
        Catch ex As Exception
            DwgName = ""
        End Try


        Return DwgName
    End Function

#End Region

#Region "Functions For Layer Manipulation"
    ''' <summary>
    ''' Finds the layer by walking every layer record and comparing names with =, stopping at the
    ''' first match. If none matches, it adds a new record with default properties. The layer then
    ''' becomes current. Returns True only when a layer id was found or created and every step
    ''' succeeded.
    ''' </summary>
    Public Function SetCurrentLayer(ByVal LName As String) As Boolean

        SetCurrentLayer = False

        Try
            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument

            Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

            Try
                Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                Try
                    Dim db As Database = acDoc.Database
                    Dim acLyrTblId As ObjectId = db.LayerTableId

                    Dim acLyrTblRec As LayerTable
                    acLyrTblRec = acTransaction.GetObject(acLyrTblId, OpenMode.ForWrite)

                    Dim acLayId As ObjectId
                    acLayId = ObjectId.Null

                    For Each acObjId As ObjectId In acLyrTblRec
                        Dim acLyrTblRecLayerTableRecord As LayerTableRecord = _
                                acTransaction.GetObject(acObjId, OpenMode.ForRead)

                        If acLyrTblRecLayerTableRecord.Name = LName Then
                            acLayId = acObjId
                            Exit For
                        End If
                    Next

                    If acLayId.IsNull Then

                        Dim acLyrTblRecLayerTableRecord As LayerTableRecord = New LayerTableRecord

                        ' Assign the layer a name
                        acLyrTblRecLayerTableRecord.Name = LName

                        ' Append the new layer to the layer table and the transaction
                        acLayId = acLyrTblRec.Add(acLyrTblRecLayerTableRecord)

                        ' Registering the new record with the transaction lets Commit close it and
                        ' Abort undo it.
                        acTransaction.AddNewlyCreatedDBObject(acLyrTblRecLayerTableRecord, True)

                    End If

                    SetCurrentLayer = Not acLayId.IsNull

                    ' Save the new object to the database
                    acTransaction.Commit()

                    ' Clayer is set after Commit, while the using block still holds the lock, so
                    ' the found or newly added layer becomes the current layer.
                    db.Clayer = acLayId

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)


                Catch ex As Exception
                    acTransaction.Abort()
                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    SetCurrentLayer = False
                End Try

            Catch ex As Exception

                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                SetCurrentLayer = False

            End Try
            End Using

        Catch ex As Exception
            SetCurrentLayer = False

        End Try

    End Function

    ''' <summary>
    ''' Reads the name of the record that Clayer points to. Any failure returns an empty string.
    ''' </summary>
    Public Function GetCurrentLayerName() As String

        GetCurrentLayerName = ""

        Try

            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

            Try
                Dim acLayerId As ObjectId = acDoc.Database.Clayer
                Dim CurLayer As LayerTableRecord = _
                    acTransaction.GetObject(acLayerId, OpenMode.ForRead)
                GetCurrentLayerName = CurLayer.Name
                acTransaction.Commit()

            Catch ex As Exception
                acTransaction.Abort()
                GetCurrentLayerName = ""
            End Try

        Catch ex As Exception
            GetCurrentLayerName = ""

        End Try
    End Function

    ''' <summary>
    ''' Uses the same find-or-create lookup as SetCurrentLayer but leaves the current layer
    ''' unchanged. Returns True when the layer exists once the commit succeeds.
    ''' </summary>
    Public Function EnsureLayer(ByVal LName As String) As Boolean

        EnsureLayer = False

        Try
            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument

            Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

            Try
                Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                Try
                    Dim db As Database = acDoc.Database
                    Dim acLyrTblId As ObjectId = db.LayerTableId

                    Dim acLyrTblRec As LayerTable
                    acLyrTblRec = acTransaction.GetObject(acLyrTblId, OpenMode.ForWrite)

                    Dim acLayId As ObjectId
                    acLayId = ObjectId.Null

                    For Each acObjId As ObjectId In acLyrTblRec
                        Dim acLyrTblRecLayerTableRecord As LayerTableRecord = _
                                acTransaction.GetObject(acObjId, OpenMode.ForRead)

                        If acLyrTblRecLayerTableRecord.Name = LName Then
                            acLayId = acObjId
                            Exit For
                        End If
                    Next

                    If acLayId.IsNull Then

                        Dim acLyrTblRecLayerTableRecord As LayerTableRecord = New LayerTableRecord

                        ' Assign the layer a name
                        acLyrTblRecLayerTableRecord.Name = LName

                        ' Append the new layer to the layer table and the transaction
                        acLayId = acLyrTblRec.Add(acLyrTblRecLayerTableRecord)

                        acTransaction.AddNewlyCreatedDBObject(acLyrTblRecLayerTableRecord, True)

                    End If

                    EnsureLayer = Not acLayId.IsNull

                    ' Save the new object to the database
                    acTransaction.Commit()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)


                Catch ex As Exception
                    acTransaction.Abort()
                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    EnsureLayer = False
                End Try

            Catch ex As Exception

                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                EnsureLayer = False

            End Try
            End Using

        Catch ex As Exception
            EnsureLayer = False

        End Try

    End Function

    ''' <summary>
    ''' Works on the caller's database and transaction manager instead of the active document and
    ''' takes no document lock, so the caller's context must allow writes. With bForce set, a
    ''' missing layer is created; otherwise a missing layer returns ObjectId.Null. Any exception
    ''' aborts this transaction and returns ObjectId.Null.
    ''' </summary>
    Public Function GetLayerId(ByVal LName As String, _
                               ByVal bForce As Boolean, _
                               ByRef MyDb As Database, _
                               ByRef CurTransactionMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager) As ObjectId
        GetLayerId = ObjectId.Null

        Dim CurTransaction As Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction = _
            CurTransactionMgr.StartOpenCloseTransaction

        Try

            Dim acLyrTblId As ObjectId = MyDb.LayerTableId

            Dim acLyrTblRec As LayerTable
            ' Opened for write even when bForce is False, because a new record may need to be
            ' added.
            acLyrTblRec = CurTransaction.GetObject(acLyrTblId, OpenMode.ForWrite)

            GetLayerId = ObjectId.Null

            For Each acObjId As ObjectId In acLyrTblRec
                Dim acLyrTblRecLayerTableRecord As LayerTableRecord = _
                        CurTransaction.GetObject(acObjId, OpenMode.ForRead)

                If acLyrTblRecLayerTableRecord.Name = LName Then
                    GetLayerId = acObjId
                    Exit For
                End If
            Next

            If bForce = True Then

                If GetLayerId.IsNull Then

                    Dim acLyrTblRecLayerTableRecord As LayerTableRecord = New LayerTableRecord

                    acLyrTblRecLayerTableRecord.Name = LName
                    GetLayerId = acLyrTblRec.Add(acLyrTblRecLayerTableRecord)

                    CurTransaction.AddNewlyCreatedDBObject(acLyrTblRecLayerTableRecord, True)

                End If

            End If

            CurTransaction.Commit()

        Catch ex As Exception
            CurTransaction.Abort()
            Dim Err_Msg As String = "GetLayerId(...) failed - " & ex.Message
            GetLayerId = ObjectId.Null
        End Try

    End Function

    ''' <summary>
    ''' Opens each layer record for write while searching and erases the first whose name matches.
    ''' Returns True only if a match was erased and Commit succeeded. No document lock is taken. If
    ''' Erase or Commit throws, the transaction is aborted and the result is False.
    ''' </summary>
    Public Function DeleteLayer(ByVal LName As String) As Boolean

        DeleteLayer = False

        Try
            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction
            Try
                Dim db As Database = acDoc.Database
                Dim acLyrTblId As ObjectId = db.LayerTableId

                Dim acLyrTblRec As LayerTable
                acLyrTblRec = acTransaction.GetObject(acLyrTblId, OpenMode.ForRead)

                Dim acLayId As ObjectId
                acLayId = ObjectId.Null

                For Each acObjId As ObjectId In acLyrTblRec
                    Dim acLyrTblRecLayerTableRecord As LayerTableRecord = _
                            acTransaction.GetObject(acObjId, OpenMode.ForWrite)

                    If acLyrTblRecLayerTableRecord.Name = LName Then
                        acLyrTblRecLayerTableRecord.Erase()
                        DeleteLayer = True
                        Exit For
                    End If
                Next

                ' Save the changes to the database
                acTransaction.Commit()

            Catch ex As Exception
                acTransaction.Abort()
                DeleteLayer = False
            End Try

        Catch ex As Exception
            DeleteLayer = False

        End Try

    End Function

#End Region

#Region "Autocad Entity Creation Functions"
    ''' <summary>
    ''' Each array is turned into a Point3d through the Double() constructor, which expects three
    ''' values (X, Y, Z). A bad array throws before any lock is taken and the result is False. The
    ''' line goes into the current space, which is model or paper space depending on which is
    ''' active.
    ''' </summary>
    Public Function AddLine(ByVal StartLine() As Double, _
                            ByVal EndLine() As Double) _
                            As Boolean

        AddLine = False

        Try
            Dim acStartPt As New Point3d(StartLine)
            Dim acEndPt As New Point3d(EndLine)
            Dim acLine As Line
            acLine = New Line(acStartPt, acEndPt)

            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

            Try

                Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                Try
                    Dim acBlkTblRec As BlockTableRecord = acTransaction.GetObject(acDoc.Database.CurrentSpaceId, OpenMode.ForWrite)


                    ' True when AppendEntity returns a real id. Registering the line with the
                    ' transaction next lets Commit close it.
                    AddLine = Not acBlkTblRec.AppendEntity(acLine).IsNull

                    acTransaction.AddNewlyCreatedDBObject(acLine, True)
                    acTransaction.Commit()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)


                Catch ex As Exception
                    acTransaction.Abort()
                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    AddLine = False
                End Try

            Catch ex As Exception

                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                AddLine = False
            End Try
            End Using


        Catch ex As Exception
            AddLine = False

        End Try


    End Function


#End Region

#Region "Creation of other objects"

    ''' <summary>
    ''' Copies Area, Elevation and each vertex's X and Y. Bulges are not read, so an arc segment is
    ''' reduced to its two end vertices. For a closed 10 by 10 square from (0,0), the result is Area
    ''' 100 and Coordinates [[0,0],[10,0],[10,10],[0,10]]. Returns False if reading the polyline
    ''' throws.
    ''' </summary>
    Public Function ConvertLWPolylineToPlineData(ByVal Pline As Polyline, _
                                                 ByRef PlineDataObj As PlineData) As Boolean
        ConvertLWPolylineToPlineData = False

        Try
            PlineDataObj.Area = Pline.Area
            PlineDataObj.Elevation = Pline.Elevation

            ' An existing list is cleared and reused. Because PlineData is a structure, copies of
            ' the record share this list, so clearing it also empties the coordinates seen through
            ' any copy.
            If PlineDataObj.Coordinates Is Nothing Then
                PlineDataObj.Coordinates = New List(Of List(Of Double))
            Else
                PlineDataObj.Coordinates.Clear()
            End If

            ' A polyline with no vertices gives an empty Coordinates list and still returns True.
            If Pline.NumberOfVertices > 0 Then
                For CoordIdx As Integer = 0 To Pline.NumberOfVertices - 1
                    Dim acPt2d As Point2d = Pline.GetPoint2dAt(CoordIdx)
                    Dim Coords As List(Of Double) = New List(Of Double)
                    Coords.Add(acPt2d.X)
                    Coords.Add(acPt2d.Y)
                    PlineDataObj.Coordinates.Add(Coords)
                Next
            End If

            ConvertLWPolylineToPlineData = True

        Catch ex As Exception
            ConvertLWPolylineToPlineData = False
        End Try
    End Function

    ''' <summary>
    ''' Builds a lightweight polyline from Points in collection order, appends it to the database's
    ''' current space through a transaction from the supplied manager, and returns its id. Returns
    ''' ObjectId.Null on any failure. No document lock is taken, and the polyline is left open
    ''' (Closed is not set).
    ''' </summary>
    Public Function CreateLWPolyline(ByVal Points As Point2dCollection, _
                                     ByRef MyDb As Database, _
                                     ByRef CurTransactionMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager) As ObjectId

        CreateLWPolyline = ObjectId.Null

        Try
            Dim acLWPoly As Polyline = New Polyline(Points.Count)
            Dim vertIdx As Integer = 0
            For Each acPt2d As Point2d In Points
                ' Bulge 0 makes every segment straight. Start and end widths of 1 give each
                ' segment a constant width of one drawing unit.
                acLWPoly.AddVertexAt(vertIdx, acPt2d, 0, 1, 1)
                vertIdx += 1
            Next


            Dim acBlockTblRecId As ObjectId = MyDb.CurrentSpaceId
            Dim acCurTransaction As OpenCloseTransaction
            acCurTransaction = CurTransactionMgr.StartOpenCloseTransaction

            Try
                Dim acBlockTblRec As BlockTableRecord
                acBlockTblRec = acCurTransaction.GetObject(acBlockTblRecId, OpenMode.ForWrite)

                CreateLWPolyline = acBlockTblRec.AppendEntity(acLWPoly)

                ' Registering the new polyline lets Commit close it, and Abort undo the append.
                acCurTransaction.AddNewlyCreatedDBObject(acLWPoly, True)

                acCurTransaction.Commit()

            Catch ex As Exception
                acCurTransaction.Abort()
                Dim Err_Msg As String = "AddLWPolyline(...) failed - " & ex.Message
                acLWPoly = Nothing
                CreateLWPolyline = ObjectId.Null
            End Try

        Catch ex As Exception
            Dim Err_Msg As String = "AddLWPolyline(...) failed - " & ex.Message
            CreateLWPolyline = ObjectId.Null
        End Try

    End Function

#End Region

#Region "Point Picking Functions"
    ''' <summary>
    ''' Writes msg, then a line break and the text "Command:", so the command line looks like a
    ''' fresh prompt after the message.
    ''' </summary>
    Public Sub CmdLine(ByVal msg As String)
        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(msg & vbCr & vbCrLf & "Command:")
    End Sub
    ''' <summary>
    ''' ResultPt is written only when the user picks a point (status OK). Cancel or Enter leaves it
    ''' unchanged and returns False. The point from Editor.GetPoint is in current UCS coordinates.
    ''' </summary>
    Public Function GetPickPoint(ByVal msg As String, _
                                         ByRef ResultPt As Point3d) As Boolean
        GetPickPoint = False
        Try
            ' Request for the selection of a point 
            Dim PointOpt As PromptPointOptions = New PromptPointOptions(msg)

            Dim res As PromptPointResult = Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(PointOpt)
            If res.Status = PromptStatus.OK Then
                ResultPt = res.Value
                GetPickPoint = True
            End If

        Catch ex As Exception
            GetPickPoint = False
        End Try

    End Function
#End Region

#Region "Table Creation Functions"

    ''' <summary>
    ''' Gets or creates the table style first, then builds the whole table in memory before
    ''' appending it to the current space. The title uses m_TitleHeight both as row height and as
    ''' text height. Returns True only when the append returns a real id and Commit succeeds.
    ''' </summary>
    Public Function CreateTable(ByVal TableDataObj As TableData, _
                                ByVal TableStyleName As String, _
                                ByVal CellMarginSize As Double) As Boolean

        CreateTable = False

        ' GetTableStyleId takes its own lock and transaction and is called with bForce True, so a
        ' missing style is created here.
        Dim TableStyleID As ObjectId = GetTableStyleId(TableStyleName, CellMarginSize, True)

        Try


            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

            Try
                Dim acTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                Try
                    Dim acBlkTblId As ObjectId = acDoc.Database.CurrentSpaceId
                    Dim acBlkTblRec As BlockTableRecord = _
                            acTransaction.GetObject(acBlkTblId, OpenMode.ForWrite)

                    Dim acTable As Table = New Table()
                    acTable.TableStyle = TableStyleID
                    acTable.Position = TableDataObj.m_Location

                    'Set title height
                    acTable.Rows(0).Height = TableDataObj.m_TitleHeight

                    'Initialize 1st column
                    acTable.Columns(0).Width = TableDataObj.m_HeaderDatas(0).m_Width

                    'Insert the header row
                    acTable.InsertRows(1, TableDataObj.m_HeaderRowHeight, 1)

                    'Insert all additional rows
                    For Idx As Integer = 0 To TableDataObj.m_RowDatas.Count - 1
                        ' Data row Idx goes in at table row Idx + 2, after the title and header
                        ' rows. With three RowData entries, the table ends up with rows 0 to 4.
                        acTable.InsertRows(Idx + 2, TableDataObj.m_RowDatas(Idx).m_RowHeight, 1)
                    Next

                    'Insert additional columns
                    For Idx As Integer = 1 To TableDataObj.m_HeaderDatas.Count - 1
                        ' Header Idx becomes column Idx at its own width, so the column count
                        ' equals the number of header entries.
                        acTable.InsertColumns(Idx, TableDataObj.m_HeaderDatas(Idx).m_Width, 1)
                    Next


                    'Merge the title row
                    Dim acCellRange As CellRange = acTable.Rows(0)
                    ' Merging happens after all columns are inserted, so the single title cell
                    ' spans the full width.
                    acTable.MergeCells(acCellRange)

                    'Enter title
                    acTable.Cells(0, 0).Contents.Add()
                    acTable.Cells(0, 0).Contents(0).Value = TableDataObj.m_Title
                    acTable.Cells(0, 0).Contents(0).TextHeight = TableDataObj.m_TitleHeight
                    acTable.Cells(0, 0).Alignment = TableDataObj.m_TitleAlignment

                    'Enter headers
                    For Idx As Integer = 0 To TableDataObj.m_HeaderDatas.Count - 1
                        acTable.Cells(1, Idx).Contents.Add()
                        acTable.Cells(1, Idx).Contents(0).Value = TableDataObj.m_HeaderDatas(Idx).m_Value
                        acTable.Cells(1, Idx).Contents(0).TextHeight = TableDataObj.m_HeaderDatas(Idx).m_TextHeight
                        acTable.Cells(1, Idx).Alignment = TableDataObj.m_HeaderDatas(Idx).m_kAlignment
                    Next

                    'Populate cells
                    Dim writeMult As Double = 5.5
                    ' RowIdx advances for every RowData, including rows that are left empty, so
                    ' each table row stays matched to its entry in m_RowDatas.
                    Dim RowIdx As Integer = 2
                    For Each acRow As RowData In TableDataObj.m_RowDatas
                        ' A row is filled only when its cell count equals the column count.
                        ' Otherwise the row keeps its height but stays blank.
                        If acRow.m_Cells.Count = acTable.Columns.Count Then
                            For ColIdx As Integer = 0 To TableDataObj.m_HeaderDatas.Count - 1
                                Dim acCell As CellData = acRow.m_Cells(ColIdx)

                                acTable.Cells(RowIdx, ColIdx).Contents.Add()
                                acTable.Cells(RowIdx, ColIdx).Contents(0).Value = acCell.m_Value
                                'adjust column width
                                Dim newWidth As Double = acCell.m_Value.Length * writeMult
                                If newWidth > acTable.Columns(ColIdx).Width Then
                                    acTable.Columns(ColIdx).Width = newWidth
                                End If
                                acTable.Cells(RowIdx, ColIdx).Alignment = acCell.m_kAlignment
                                acTable.Cells(RowIdx, ColIdx).Contents(0).TextHeight = acCell.m_TextHeight
                            Next
                        End If

                        RowIdx += 1

                    Next

                    'Append the table to the database
                    Dim acId As ObjectId = acBlkTblRec.AppendEntity(acTable)

                    CreateTable = Not acId.IsNull

                    ' Registering the table lets Commit close it, and Abort undo the append.
                    acTransaction.AddNewlyCreatedDBObject(acTable, True)
                    acTransaction.Commit()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                Catch ex As Exception
                    acTransaction.Abort()
                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    CreateTable = False
                End Try

            Catch ex As Exception

                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                CreateTable = False

            End Try
            End Using

        Catch ex As Exception
            CreateTable = False

        End Try

    End Function

    ''' <summary>
    ''' Looks up TableStyleName in the database's table style dictionary. If the style is missing
    ''' and bForce is set, it creates one with both cell margins equal to MarginSize. If the style
    ''' exists, it raises either margin to MarginSize when that margin is smaller and never lowers
    ''' it. Margins of 0.06 with MarginSize 0.1 become 0.1; with MarginSize 0.05 they stay 0.06.
    ''' Returns ObjectId.Null when the style is missing and bForce is False, or on failure.
    ''' </summary>
    Public Function GetTableStyleId(ByVal TableStyleName As String, _
                                    ByVal MarginSize As Double, _
                                    ByVal bForce As Boolean) As ObjectId

        GetTableStyleId = ObjectId.Null

        Try


            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            Using acLock As DocumentLock = acDoc.LockDocument(DocumentLockMode.AutoWrite, Nothing, Nothing, False)

            Try

                Dim acTblDictId As ObjectId = acDoc.Database.TableStyleDictionaryId

                Dim acCurTransaction As OpenCloseTransaction = acDoc.TransactionManager.StartOpenCloseTransaction

                Try

                    Dim acTblDict As DBDictionary = acCurTransaction.GetObject(acTblDictId, OpenMode.ForWrite)

                    ' GetAt throws when the name is not in the dictionary. Swallowing that leaves
                    ' the result Null, which selects the creation branch below.
                    Try
                        GetTableStyleId = acTblDict.GetAt(TableStyleName)
                    Catch ex As Exception

                    End Try

                    If GetTableStyleId.IsNull Then

                        If bForce Then

                            Dim acTableStyle As New TableStyle
                            If Not acTableStyle Is Nothing Then

                                acTableStyle.VerticalCellMargin = MarginSize
                                acTableStyle.HorizontalCellMargin = MarginSize

                                ' SetAt stores the style under TableStyleName and returns its new
                                ' id, which becomes the result.
                                GetTableStyleId = acTblDict.SetAt(TableStyleName, acTableStyle)
                                acCurTransaction.AddNewlyCreatedDBObject(acTableStyle, True)
                            End If


                        End If

                    Else

                        ' The existing style is opened for write so its margins can be raised.
                        Dim acTableStyle As TableStyle = acCurTransaction.GetObject(GetTableStyleId, OpenMode.ForWrite)

                        If acTableStyle.VerticalCellMargin < MarginSize Then
                            acTableStyle.VerticalCellMargin = MarginSize
                        End If

                        If acTableStyle.HorizontalCellMargin < MarginSize Then
                            acTableStyle.HorizontalCellMargin = MarginSize
                        End If

                    End If

                    ' Commit keeps either the newly added style or the raised margins.
                    acCurTransaction.Commit()

                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                Catch ex As Exception
                    acCurTransaction.Abort()
                    acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)
                    GetTableStyleId = ObjectId.Null
                End Try

            Catch ex As Exception

                acDoc.LockDocument(DocumentLockMode.NotLocked, Nothing, Nothing, False)

                GetTableStyleId = ObjectId.Null

            End Try
            End Using

        Catch ex As Exception
            GetTableStyleId = ObjectId.Null

        End Try

    End Function

#End Region


End Module

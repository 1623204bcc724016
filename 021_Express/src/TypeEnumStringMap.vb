''' <summary>
''' Caches, for each enum value, a culture-neutral string and a display string in a list searched
''' front to back. BatchAddEntryFromResources or AddEntry fill it, and the lookups then map a value
''' to either string or a neutral string back to its value. Those lookups return the first match, or
''' a fallback when none matches. It also builds pipe-separated combo lists of display strings,
''' either straight from resources or from this cache.
''' </summary>
Public Class TypeEnumStringMap

    Public Enum PredefinedType
        undefined = -1
    End Enum

    ''' <summary>
    ''' Kept as a Structure, so an item read from the list is a copy. updateEntry must write the
    ''' copy back for a change to stick.
    ''' </summary>
    Private Structure NeutralDisplayTriple
        Dim typeID As System.Enum
        Dim neutralType As String
        Dim displayString As String

        Public Sub New(ByVal typeID As System.Enum, _
                       ByVal neutralType As String, _
                       ByVal displayString As String)
            Me.typeID = typeID
            Me.neutralType = neutralType
            Me.displayString = displayString
        End Sub
    End Structure
    Private _internalTable As New List(Of NeutralDisplayTriple)

    ''' <summary>
    ''' Joins the localized text of every member except the one named like value 0 with "|". For
    ''' example, NONE=0, A, B gives "textA|textB". Callers need at least one other member, since
    ''' Remove is given index -1 on an empty result.
    ''' </summary>
    Public Shared Function GeneratedComboListForFlexGrid(ByVal enumType As Type) As String
        Dim returnedList As String = String.Empty
        For Each EnumValue As [Enum] In [Enum].GetValues(enumType)
            ' GetName(enumType, 0) looks up the name of the zero-valued member. When no member has
            ' value 0 it returns Nothing, and then every member is included.
            If [Enum].GetName(enumType, EnumValue) <> [Enum].GetName(enumType, 0) Then
                returnedList &= EnumToString(enumType, EnumValue, True) & "|"
            End If
        Next
        Return returnedList.Remove(returnedList.Length - 1, 1)
    End Function
    ''' <summary>
    ''' handle getting combolist using caches string
    ''' no need to query from the resource file each time
    ''' </summary>
    ''' <returns>pipe separated list of display strings</returns>
    Public Function GeneratedComboListForFlexGridFromCache(ByVal enumType As Type) As String
        ' Same output shape as the shared version, but display text comes from this instance's
        ' table. A member never added gives an empty segment, for example "textA||textC".
        Dim returnedList As String = String.Empty
        [Enum].GetValues(enumType)
        For Each EnumValue As [Enum] In [Enum].GetValues(enumType)
            If [Enum].GetName(enumType, EnumValue) <> [Enum].GetName(enumType, 0) Then
                returnedList &= Me.lookUpDisplayString(EnumValue) & "|"
            End If
        Next
        Return returnedList.Remove(returnedList.Length - 1, 1)
    End Function
    ''' <summary>
    ''' No duplicate check is done. Every lookup returns the first matching entry, so a later
    ''' duplicate of the same value is never returned.
    ''' </summary>
    Public Sub AddEntry(ByVal typeID As System.Enum, _
                        ByVal neutralType As String, _
                        ByVal displayString As String)
        Me._internalTable.Add(New NeutralDisplayTriple(typeID, neutralType, displayString))
    End Sub
    Public Sub updateEntry(ByVal typeID As System.Enum, _
                           ByVal neutralType As String, _
                           ByVal displayString As String)
        For i As Integer = 0 To Me._internalTable.Count - 1
            Dim Tripple As NeutralDisplayTriple = Me._internalTable(i)
            If Tripple.typeID.Equals(typeID) Then
                Tripple.neutralType = neutralType
                Tripple.displayString = displayString
                ' Assigning back into the list is required because the loop variable is a copy of
                ' the structure. Only the first match is updated, and a value not in the table is
                ' not added.
                Me._internalTable(i) = Tripple
                Return
            End If
        Next
    End Sub
    Public Sub BatchAddEntryFromResources(ByVal ParamArray typeIDs() As System.Enum)
        For Each typeID As System.Enum In typeIDs
            ' The resource key is the member's name with its first character removed, so a member
            ' named "xFoo" uses key "Foo". Both strings come from that key, one for the invariant
            ' culture and one for My.Resources.Culture.
            Dim sKey As String = typeID.ToString.Remove(0, 1)
            Me.AddEntry(typeID, My.Resources.ResourceManager.GetString(sKey, System.Globalization.CultureInfo.InvariantCulture), My.Resources.ResourceManager.GetString(sKey, My.Resources.Culture))
        Next
    End Sub
    Public Function lookUpTypeString(ByVal typeID As System.Enum) As String
        For Each Tripple As NeutralDisplayTriple In Me._internalTable
            ' Equals on the boxed enums matches only when both the enum type and the numeric value
            ' are equal. Same-numbered values of different enums stay apart.
            If Tripple.typeID.Equals(typeID) Then Return Tripple.neutralType
        Next
        Return String.Empty
    End Function
    Public Function lookUpDisplayString(ByVal typeID As System.Enum) As String
        For Each Tripple As NeutralDisplayTriple In Me._internalTable
            If Tripple.typeID.Equals(typeID) Then Return Tripple.displayString
        Next
        Return String.Empty
    End Function
    Public Function getTypeID(ByVal typeString As String) As System.Enum
        For Each Tripple As NeutralDisplayTriple In Me._internalTable
            If Tripple.neutralType = typeString Then Return Tripple.typeID
        Next
        ' An unknown neutral string returns PredefinedType.undefined (-1), a value of a different
        ' enum type, so callers must test for it before casting to their own enum.
        Return PredefinedType.undefined
    End Function
End Class

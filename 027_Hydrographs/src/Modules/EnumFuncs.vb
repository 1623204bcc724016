''' <summary>
''' Enum members and their texts in Hydrographs' own resources: each member name is the key of
''' its text (Express's EnumFuncs looks in Express's resources, which hold Express's enums).
''' </summary>
Public Module EnumFuncs

    ''' <summary>The member whose text is strValue (localized when IsSpecCult, else invariant); 0 when none is.</summary>
    Public Function StringToEnum(ByVal enumType As Type, ByVal strValue As String, Optional ByVal IsSpecCult As Boolean = False) As Object
        If String.IsNullOrEmpty(strValue) Then Return 0
        Dim ci As System.Globalization.CultureInfo = If(IsSpecCult, Nothing, System.Globalization.CultureInfo.InvariantCulture)
        For Each enumName As String In [Enum].GetNames(enumType)
            If My.Resources.ResourceManager.GetString(enumName, ci) = strValue Then Return [Enum].Parse(enumType, enumName)
        Next
        Return 0
    End Function

    ''' <summary>The text of a member; empty for NONE or a value with no member.</summary>
    Public Function EnumToString(ByVal enumType As Type, ByVal enumValue As Object, Optional ByVal IsSpecCult As Boolean = False) As String
        Dim name As String = [Enum].GetName(enumType, enumValue)
        If name Is Nothing OrElse name = "NONE" Then Return String.Empty
        If IsSpecCult Then Return My.Resources.ResourceManager.GetString(name)
        Return My.Resources.ResourceManager.GetString(name, System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Module

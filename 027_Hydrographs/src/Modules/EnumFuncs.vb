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
        ' An alias with no text of its own (EnumWTYPE's range ends) gives the text of the member of its value that has one.
        If My.Resources.ResourceManager.GetString(name) Is Nothing Then name = If([Enum].GetNames(enumType).FirstOrDefault(Function(n) [Enum].Parse(enumType, n).Equals([Enum].ToObject(enumType, enumValue)) AndAlso My.Resources.ResourceManager.GetString(n) IsNot Nothing), name)
        If IsSpecCult Then Return My.Resources.ResourceManager.GetString(name)
        Return My.Resources.ResourceManager.GetString(name, System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Module

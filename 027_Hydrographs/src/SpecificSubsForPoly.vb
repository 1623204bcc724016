' Stores and fetches an intensity through value when the shared IDFType is Idfcoeff_Poly,
' otherwise through EngValue.
Option Strict Off
Option Explicit On
Module SpecificSubsForPoly
    Public Sub SetIntensityValueByPoly(ByRef instance As IntensityInhr2Cmhr, aValue As Single)
        If (IDFType = EnumIDFType.Idfcoeff_Poly) Then
            instance.value = aValue
        Else
            instance.EngValue = aValue
        End If
    End Sub


    ''' <summary>
    ''' Mirrors the setter's test, so IDFType must not change between a set and its get.
    ''' </summary>
    Public Function GetIntensityValueByPoly(ByRef instance As IntensityInhr2Cmhr) As Single
        If (IDFType = EnumIDFType.Idfcoeff_Poly) Then
            GetIntensityValueByPoly = instance.value
        Else
            GetIntensityValueByPoly = instance.EngValue
        End If

    End Function

End Module

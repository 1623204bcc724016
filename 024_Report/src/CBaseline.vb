Imports System.Collections.Specialized
Imports ACAR = Autodesk.AECC.Interop.Roadway

Class CBaseline

#Region "Property"
    Public mObject As ACAR.IAeccBaseline
    Public mSampleLineGroups As New SortedDictionary(Of String, CSampleLineGroup)
#Region " Create group Point code for section view"
    ''' <summary>
    ''' A StringCollection keeps duplicates and insertion order, unlike the sorted dictionaries
    ''' beside it.
    ''' </summary>
    Public mPointCodesGroups As New StringCollection
    Public mLinkCodesGroups As New SortedDictionary(Of String, CLinkCodes)
    ''' <summary>
    ''' true if link codes group is filtered, else it is false
    ''' </summary>
    Public mIsLinkCodesFilterred As Boolean = False
#End Region
#End Region
End Class

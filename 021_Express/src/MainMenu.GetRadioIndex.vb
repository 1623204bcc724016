Imports System.Drawing.SystemColors
Imports System.Drawing
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic


Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "User Definrd Funtions"

    ''' <summary>
    ''' Saves the chosen option for the tab in that tab's field and returns it. Any TABID outside 2
    ''' to 5 returns 0 and changes no field.
    ''' </summary>
    Function GetRadioIndex(ByVal TABID As Int16, ByVal RadioID As Int16) As Int16
        GetRadioIndex = 0
        Select Case TABID
            Case 2 'For Channel Tab
                ' A RadioID not listed leaves CHANNEL_RADIO as it was, so the last stored choice
                ' is returned; the other tabs behave the same way.
                Select Case RadioID
                    Case 1 'Main channel
                        CHANNEL_RADIO = 0
                    Case 2 'Main channel
                        CHANNEL_RADIO = 1
                    Case 3 'Main channel
                        CHANNEL_RADIO = 2
                    ' The stored order differs from RadioID here: 5 gives 3 and 4 gives 4.
                    Case 5 'Teepoint channel
                        CHANNEL_RADIO = 3
                    Case 4 'Circular channel
                        CHANNEL_RADIO = 4
                    Case 6 'Combined section
                        CHANNEL_RADIO = 5
                End Select
                GetRadioIndex = CHANNEL_RADIO
            Case 3 'For Inlet Tab
                ' RadioIDs 4 to 6 become 0 to 2, and 1 to 3 become 3 to 5.
                Select Case RadioID
                    Case 4 'Weir Inlet
                        INLET_RADIO = 0
                    Case 5 'DropLine Inlet
                        INLET_RADIO = 1
                    Case 6 'Culvert Inlet
                        INLET_RADIO = 2
                    Case 1 'Water Tunnel
                        INLET_RADIO = 3
                    Case 2 'Water Tunnel with Butterfly Valve
                        INLET_RADIO = 4
                    Case 3 'Water Tunnel with Spherical Valve
                        INLET_RADIO = 5
                End Select
                GetRadioIndex = INLET_RADIO
            Case 4 'Hydraulic Design
                ' The index runs opposite to RadioID: 3 gives 0 and 1 gives 2.
                Select Case RadioID
                    Case 3 'Forebay
                        HYD_RADIO = 0
                    Case 2 'Optimize Channel Dimensions
                        HYD_RADIO = 1
                    Case 1 'Optimize Weir Top
                        HYD_RADIO = 2
                End Select
                GetRadioIndex = HYD_RADIO
            Case 5 'Weir
                Select Case RadioID
                    Case 1 'Broad Crested Weir
                        WEIR_RADIO = 0
                    Case 3 'Oridice Opening
                        WEIR_RADIO = 1
                    Case 2 'Overshot Weir with aeration
                        WEIR_RADIO = 2
                    Case 4 'Free Jet
                        WEIR_RADIO = 3
                    Case 5 'Broad Crested Weir for spillway design
                        WEIR_RADIO = 4
                    Case 6 'Rectangular Notch Weir without end Compressions
                        WEIR_RADIO = 5
                End Select
                GetRadioIndex = WEIR_RADIO
        End Select
    End Function

#End Region

End Class

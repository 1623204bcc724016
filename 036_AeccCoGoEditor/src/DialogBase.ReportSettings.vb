' Swaps report section titles and column labels that still hold their built-in '#'-prefixed
' English placeholder for the matching localized resource string, then saves the settings. Each
' setting is tested against one exact placeholder text. A value the user has edited, or one
' already replaced, no longer matches and is kept. The tests do not depend on each other, so their
' order does not change the result. Several settings share one resource, such as the three side
' labels and the three distance labels.
Imports Autodesk.AECC
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    'Retranslate in case is English language
    Private Sub TranslateReportSettings()
        ' Example: a fresh ReportTitle of "#Traverse Report" becomes the localized title. A user's
        ' "Site Survey" title fails the exact match and stays as typed.
        If My.Settings.ReportTitle = "#Traverse Report" Then
            My.Settings.ReportTitle = My.Resources.AECCTRT_STR_TRAVERSE_REPORT
        End If
        If My.Settings.ClosureTitle = "#Closure" Then
            My.Settings.ClosureTitle = My.Resources.AECCTRT_STR_CLOSURE
        End If
        If My.Settings.PointTitle = "#Traverse Control" Then
            My.Settings.PointTitle = My.Resources.AECCTRT_STR_TRAVERSE_CONTROL
        End If
        If My.Settings.InputTitle = "#Input Data" Then
            My.Settings.InputTitle = My.Resources.AECCTRT_STR_INPUT_DATA
        End If
        If My.Settings.TraverseTitle = "#Traverse Data" Then
            My.Settings.TraverseTitle = My.Resources.AECCTRT_STR_TRAVERSE_DATA
        End If
        If My.Settings.AdjustmentTitle = "#Traverse Adjustment" Then
            My.Settings.AdjustmentTitle = My.Resources.AECCTRT_STR_TRAVERSE_ADJUSTMENT
        End If
        ' The closure, point, input, traverse and adjustment labels below follow the same
        ' test-and-replace pattern as the section titles above. Each one has its own placeholder
        ' text.
        If My.Settings.closureLength = "#Total Traverse Length" Then
            My.Settings.closureLength = My.Resources.AECCTRT_STR_TOTAL_TRAVERSE_LENGTH
        End If
        If My.Settings.closureError = "#Error in Closure" Then
            My.Settings.closureError = My.Resources.AECCTRT_STR_ERROR_IN_CLOSURE
        End If
        If My.Settings.closurePart = "#Closure is one part in" Then
            My.Settings.closurePart = My.Resources.AECCTRT_STR_CLOSURE_IS_ONE_PART_IN
        End If
        If My.Settings.closureNorth = "#Error in North(Y)" Then
            My.Settings.closureNorth = My.Resources.AECCTRT_STR_ERROR_IN_NORTH_Y
        End If
        If My.Settings.closureEast = "#Error in East(X)" Then
            My.Settings.closureEast = My.Resources.AECCTRT_STR_ERROR_IN_EAST_X
        End If
        If My.Settings.closureDirection = "#Direction of Error" Then
            My.Settings.closureDirection = My.Resources.AECCTRT_STR_DIRECTION_OF_ERROR
        End If
        If My.Settings.pointPOB = "#Point of Beginning" Then
            My.Settings.pointPOB = My.Resources.AECCTRT_STR_POINT_OF_BEGINNING
        End If
        If My.Settings.pointPOC = "#Point of Closure" Then
            My.Settings.pointPOC = My.Resources.AECCTRT_STR_POINT_OF_CLOSURE
        End If
        If My.Settings.pointName = "#Point Name" Then
            My.Settings.pointName = My.Resources.AECCTRT_STR_POINT_NAME
        End If
        If My.Settings.pointNorthing = "#Northing" Then
            My.Settings.pointNorthing = My.Resources.AECCTRT_STR_NORTHING
        End If
        If My.Settings.pointEasting = "#Easting" Then
            My.Settings.pointEasting = My.Resources.AECCTRT_STR_EASTING
        End If
        ' The input, traverse and adjustment side labels each test "#Side" on their own. Replacing
        ' one of them never changes the other two; each is handled only by its own check.
        If My.Settings.inputSide = "#Side" Then
            My.Settings.inputSide = My.Resources.AECCTRT_STR_SIDE
        End If
        If My.Settings.inputAngle = "#Angle/Direction" Then
            My.Settings.inputAngle = My.Resources.AECCTRT_STR_ANGLE_DIRECTION
        End If
        If My.Settings.inputDistance = "#Distance" Then
            My.Settings.inputDistance = My.Resources.AECCTRT_STR_DISTANCE
        End If
        If My.Settings.inputRadius = "#Radius" Then
            My.Settings.inputRadius = My.Resources.AECCTRT_STR_RADIUS
        End If
        ' This input delta label takes the resource ending in 1, while the adjustment delta-angle
        ' label further down reads a different resource key. Editing one resource affects only its
        ' own setting.
        If My.Settings.inputDelta = "#Delta Angle" Then
            My.Settings.inputDelta = My.Resources.AECCTRT_STR_DELTA_ANGLE1
        End If
        If My.Settings.inputDescription = "#Description" Then
            My.Settings.inputDescription = My.Resources.AECCTRT_STR_DESCRIPTION
        End If
        If My.Settings.traverseSide = "#Side" Then
            My.Settings.traverseSide = My.Resources.AECCTRT_STR_SIDE
        End If
        If My.Settings.traverseDirection = "#Direction" Then
            My.Settings.traverseDirection = My.Resources.AECCTRT_STR_DIRECTION
        End If
        If My.Settings.traverseAngle = "#Angle" Then
            My.Settings.traverseAngle = My.Resources.AECCTRT_STR_ANGLE
        End If
        If My.Settings.traverseDistance = "#Distance" Then
            My.Settings.traverseDistance = My.Resources.AECCTRT_STR_DISTANCE
        End If
        If My.Settings.traverseNorth = "#Northing (Y)" Then
            My.Settings.traverseNorth = My.Resources.AECCTRT_STR_NORTHINGY
        End If
        If My.Settings.traverseEast = "#Easting (X)" Then
            My.Settings.traverseEast = My.Resources.AECCTRT_STR_EASTINGX
        End If
        If My.Settings.adjustmentSide = "#Side" Then
            My.Settings.adjustmentSide = My.Resources.AECCTRT_STR_SIDE
        End If
        If My.Settings.adjustmentBearing = "#Bearing" Then
            My.Settings.adjustmentBearing = My.Resources.AECCTRT_STR_BEARING
        End If
        If My.Settings.adjustmentDistance = "#Distance" Then
            My.Settings.adjustmentDistance = My.Resources.AECCTRT_STR_DISTANCE
        End If
        ' These placeholders contain the Greek delta character. The stored value must hold that
        ' exact character, with the space after it, for the replacement to happen.
        If My.Settings.adjustmentDeltaY = "#Δ Y" Then
            My.Settings.adjustmentDeltaY = My.Resources.AECCTRT_STR_DELTA_Y
        End If
        If My.Settings.adjustmentDeltaX = "#Δ X" Then
            My.Settings.adjustmentDeltaX = My.Resources.AECCTRT_STR_DELTA_X
        End If
        If My.Settings.adjustmentDeltaA = "#Δ Angle" Then
            My.Settings.adjustmentDeltaA = My.Resources.AECCTRT_STR_DELTA_ANGLE
        End If
        If My.Settings.adjustmentDeltaD = "#Δ Distance" Then
            My.Settings.adjustmentDeltaD = My.Resources.AECCTRT_STR_DELTA_DISTANCE1
        End If
        If My.Settings.adjustmentNorthing = "#Northing (Y)" Then
            My.Settings.adjustmentNorthing = My.Resources.AECCTRT_STR_NORTHINGY
        End If
        If My.Settings.adjustmentEasting = "#Easting (X)" Then
            My.Settings.adjustmentEasting = My.Resources.AECCTRT_STR_EASTINGX
        End If
        ' Writes every replacement to the stored settings in one call, and runs even when nothing
        ' changed. On later runs the replaced text is found instead of the placeholder, so those
        ' settings are left alone.
        My.Settings.Save()
    End Sub

End Class

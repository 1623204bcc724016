' Declares enumerations for adjustment methods, side kinds and angle conventions.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop.Common

Public Enum eAdjustment
    eNone = 0
    eCompas = 1
    eTransit = 2
    eCrandall = 3
    eScaleRotate = 4
    eResolveUnknowns = 5
    eLeastSquares = 6
End Enum

''' <summary>
''' Values start at 1, so an unassigned SideType holds 0, which matches no member.
''' </summary>
Public Enum SideType
    eLine = 1
    eTangentCurve = 2
    eChordCurve = 3
    eRadialCurve = 4
    eSideShot = 5
End Enum

Public Enum AngleType
    eCourseAngle = 1
    eDeflectionAngle = 2
    eBearing = 3
    eUnknown = 4
End Enum

''' <summary>The angle units the geometry helpers convert between, as the host numbers them.</summary>
Public Enum AngleUnit As UInteger
    Radians = Autodesk.Land.AeccAngleUnitType.aeccRadian
    DecimalDegrees = Autodesk.Land.AeccAngleUnitType.aeccDegrees
    DegreesMinutesSeconds = Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds
    Gradians = Autodesk.Land.AeccAngleUnitType.aeccGrads
    Mils = Autodesk.Land.AeccAngleUnitType.aeccMils
End Enum

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AeccCoGoEditor.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property adjust() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("adjust", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ACCURACY_SETTINGS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ACCURACY_SETTINGS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADD() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADD_COGO_POINTS_TO_DRAWING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADD_COGO_POINTS_TO_DRAWING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADJUSTMENT_BALANCE_RULES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADJUSTMENT_BALANCE_RULES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADJUSTMENT_EASTING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADJUSTMENT_EASTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADJUSTMENT_NORTHING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADJUSTMENT_NORTHING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADJUSTMENT_REPORT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADJUSTMENT_REPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ADJUSTMENT_SECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ADJUSTMENT_SECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE_ACCURACY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE_ACCURACY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_AFTER_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_AFTER_UNKNOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_FOR_FIRST_SIDE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_FOR_FIRST_SIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ANGLE_OF_LINE_DEFINED_BY_TWO_POINTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ANGLE_OF_LINE_DEFINED_BY_TWO_POINTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_APPLY_SCALE_AND_ROTATION_TO_DIRECTION_AND_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_APPLY_SCALE_AND_ROTATION_TO_DIRECTION_AND_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ARC_LENGTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ARC_LENGTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ARE_YOU_SURE_TO_DELETE_THE_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ARE_YOU_SURE_TO_DELETE_THE_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_BALANCED_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_BALANCED_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_BEARING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_BEARING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_C() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_C", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CANCEL() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CANCEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CHORD_CURVE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CHORD_CURVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CHORD_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CHORD_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_EAST() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_EAST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_ERROR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_IS_ONE_PART_IN() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_IS_ONE_PART_IN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_LENGTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_LENGTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_NORTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_NORTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_REPORT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_REPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CLOSURE_SECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CLOSURE_SECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_COLUMN_NAME() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_COLUMN_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_COMPASS_RULE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_COMPASS_RULE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_COORDINATE_ACCURACY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_COORDINATE_ACCURACY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR_SETTINGS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR_SETTINGS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CRANDALL_RULE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CRANDALL_RULE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CREATE_CLOSED_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CREATE_CLOSED_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CREATE_POLYLINE_FROM_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CREATE_POLYLINE_FROM_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CURRENT_SIDE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CURRENT_SIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CURVE_CALCULATOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CURVE_CALCULATOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_CURVES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_CURVES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DEGREE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DEGREE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELETE_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELETE_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_ANGLE1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_ANGLE1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_DISTANCE1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_DISTANCE1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_X() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTA_Y() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTA_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTAX() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTAX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DELTAY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DELTAY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DESCRIPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DIRECTION_ACCURACY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DIRECTION_ACCURACY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DIRECTION_OF_ERROR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DIRECTION_OF_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DIRECTION1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DIRECTION1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DIRECTION2() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DIRECTION2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISPLAY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISPLAY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISPLAY_NAME() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISPLAY_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISPLAY_TRAVERSE_CLOSURE_AND_ADJUSTMENT_REPORTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISPLAY_TRAVERSE_CLOSURE_AND_ADJUSTMENT_REPORTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISTANCE_ACCURACY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISTANCE_ACCURACY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DISTANCE_BETWEEN_TWO_POINTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DISTANCE_BETWEEN_TWO_POINTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DO_YOU_CONTINUE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DO_YOU_CONTINUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DO_YOU_WANT_TO_USE_THIS_VALUE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DO_YOU_WANT_TO_USE_THIS_VALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DOC_ARC() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DOC_ARC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DOC_CHORD() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DOC_CHORD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DRAW_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DRAW_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_DUPLICATE_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_DUPLICATE_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_EAST() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_EAST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_EASTING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_EASTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_EASTINGX() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_EASTINGX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_A_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_A_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_ANGLE_DIRECTION_FOR_SIDE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_ANGLE_DIRECTION_FOR_SIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_COGO_POINT_NAME_NUMBER_FOR_POB_POC() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_COGO_POINT_NAME_NUMBER_FOR_POB_POC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_DELTA_ANGLE_FOR_CURVES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_DELTA_ANGLE_FOR_CURVES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_DIRECTION_AT_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_DIRECTION_AT_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_DIRECTION_AT_ROW1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_DIRECTION_AT_ROW1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_EASTINGX() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_EASTINGX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_NORTHINGY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_NORTHINGY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_RADIUS_FOR_CURVES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_RADIUS_FOR_CURVES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_RAW_DESCRIPTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_RAW_DESCRIPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ENTER_ROTATION_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ENTER_ROTATION_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ERROR_DIVIDED_BY_ZERO() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ERROR_DIVIDED_BY_ZERO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ERROR_IN_CLOSURE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ERROR_IN_CLOSURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ERROR_IN_EAST_X() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ERROR_IN_EAST_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ERROR_IN_NORTH_Y() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ERROR_IN_NORTH_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ERROR_PART() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ERROR_PART", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_EXISTING_DATA_LOST() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_EXISTING_DATA_LOST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_EXTENAL_SECANT_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_EXTENAL_SECANT_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_GIVEN_DISTANCE_NEEDS_TO_BE_CHANGED_TO() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_GIVEN_DISTANCE_NEEDS_TO_BE_CHANGED_TO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_H() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_H", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_HELP() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_HELP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_HOLD() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_HOLD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_HOLD_DELTA_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_HOLD_DELTA_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_HOLD_DIRECTION_DISTANCE_ON_ADJUSTMENT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_HOLD_DIRECTION_DISTANCE_ON_ADJUSTMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_HOLD_RADIUS_CURVATURE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_HOLD_RADIUS_CURVATURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INFINITY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INFINITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INPUT_DATA() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INPUT_DATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INPUT_SECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INPUT_SECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INSERT_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INSERT_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_ANGLE_DIRECTION_VALUE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_ANGLE_DIRECTION_VALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_DELTA_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_DELTA_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_DISTANCE_VALUE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_DISTANCE_VALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_FILE_FORMAT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_FILE_FORMAT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_INPUT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_INPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_INVALID_RADIUS_VALUE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_INVALID_RADIUS_VALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_L() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_L", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LEAST_SQUARES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LEAST_SQUARES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LEFT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LEFT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LOAD_TRAVERSE_FROM_POLYLINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LOAD_TRAVERSE_FROM_POLYLINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_LOADING_COORDINATE_GEOMETRY_EDITOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_LOADING_COORDINATE_GEOMETRY_EDITOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_MID_ORDINATE_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_MID_ORDINATE_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_MINUTE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_MINUTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_MINUTES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_MINUTES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_MOVE_SELECTION_DOWN() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_MOVE_SELECTION_DOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_MOVE_SELECTION_UP() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_MOVE_SELECTION_UP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NEW_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NEW_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NO_ADJUSTMENT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NO_ADJUSTMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NO_POINTS_IN_DRAWING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NO_POINTS_IN_DRAWING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NO_SOLUTION_FOUND() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NO_SOLUTION_FOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NORTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NORTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NORTHING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NORTHING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_NORTHINGY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_NORTHINGY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_OK() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_OK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_OTHERWISE_NO_SOLUTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_OTHERWISE_NO_SOLUTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PAN_TO_SELECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PAN_TO_SELECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PASTE_VALUE_TO_CMD_LINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PASTE_VALUE_TO_CMD_LINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PICK_COGO_POINTS_IN_DRAWING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PICK_COGO_POINTS_IN_DRAWING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PICK_LOCATION_IN_DRAWING_FOR_POB_POC() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PICK_LOCATION_IN_DRAWING_FOR_POB_POC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PICK_POINTS_IN_DRAWING_TO_ESTABLISH_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PICK_POINTS_IN_DRAWING_TO_ESTABLISH_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_A_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_A_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_SECOND_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_SECOND_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PLEASE_SELECT_A_POLYLINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PLEASE_SELECT_A_POLYLINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POB_MARKER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POB_MARKER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POB_NOT_WRITTEN_TO_FILE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POB_NOT_WRITTEN_TO_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POC_MARKER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POC_MARKER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_NAME() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_NAME_NUMBER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_NAME_NUMBER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_NOT_FOUND_IN_DRAWING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_NOT_FOUND_IN_DRAWING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_OF_BEGINNING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_OF_BEGINNING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_OF_CLOSURE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_OF_CLOSURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINT_SECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINT_SECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POINTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POINTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_POLYLINE_ADDED_TO_DRAWING_ADJUSTED_BY() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_POLYLINE_ADDED_TO_DRAWING_ADJUSTED_BY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PREVIEW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PREVIEW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_PRINT_REPORT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_PRINT_REPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_R() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_R", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_RADIAL_CURVE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_RADIAL_CURVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_RADIUS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_RADIUS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_REMOVE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_REMOVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_REPORT_FILES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_REPORT_FILES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_REPORT_SETTINGS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_REPORT_SETTINGS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_REPORT_TITLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_REPORT_TITLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_REVERSE_DIRECTION_OF_SELECTED_SIDES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_REVERSE_DIRECTION_OF_SELECTED_SIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_RIGHT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_RIGHT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ROTATION_ANGLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ROTATION_ANGLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_S() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_S", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SAVE_REPORT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SAVE_REPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SAVE_REPORT_AS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SAVE_REPORT_AS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SAVE_TRAVERSE_TO_FILE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SAVE_TRAVERSE_TO_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SAVE_TRAVERSE_TO_FILE_AS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SAVE_TRAVERSE_TO_FILE_AS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SCALE_AND_ROTATE_OUTPUT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SCALE_AND_ROTATE_OUTPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SCALE_FACTOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SCALE_FACTOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SECOND() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SECOND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SECONDS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SECONDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SECTION_TITLE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SECTION_TITLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_A_POLYLINE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_A_POLYLINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_COGO_POINT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_COGO_POINT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_COGO_POINT_IN_DRAWING_FOR_POB_POC() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_COGO_POINT_IN_DRAWING_FOR_POB_POC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_COGO_POINT_OBJECT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_COGO_POINT_OBJECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_FIRST_POINT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_FIRST_POINT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_LOCATIONS_IN_DRAWING_FOR_DIRECTION_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_LOCATIONS_IN_DRAWING_FOR_DIRECTION_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_POINT_LOCATION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_POINT_LOCATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_SECOND_POINT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_SECOND_POINT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SELECT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SELECT_SOLUTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SIDE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SIDE_SHOT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SIDE_SHOT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SIDE_SHOT_LAYER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SIDE_SHOT_LAYER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SIDE_SHOTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SIDE_SHOTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SIDE_TYPE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SIDE_TYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SOLUTION1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SOLUTION1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SOLUTION2() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SOLUTION2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SOUTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SOUTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_DIRECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_DIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_DISTANCE_OF_SIDE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_DISTANCE_OF_SIDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_FIRST_CORNER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_FIRST_CORNER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_SECOND_CORNER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_SECOND_CORNER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_SPECIFY_SIDE_TYPE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_SPECIFY_SIDE_TYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_T() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_T", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TANGENT_CURVE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TANGENT_CURVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TANGENT_DISTANCE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TANGENT_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TEMP_GRAPHICS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TEMP_GRAPHICS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TO() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TOO_MANY_UNKNOWN_LEGS_TO_RESOLVE_FOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TOO_MANY_UNKNOWN_LEGS_TO_RESOLVE_FOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TOO_MANY_UNKNOWNS_TO_RESOLVE_FOR() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TOO_MANY_UNKNOWNS_TO_RESOLVE_FOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TOTAL_TRAVERSE_LENGTH() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TOTAL_TRAVERSE_LENGTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRANSIT_RULE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRANSIT_RULE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_ADJUSTMENT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_ADJUSTMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_CONTROL() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_CONTROL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_DATA() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_DATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_FILE_NAME_NOT_GIVEN() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_FILE_NAME_NOT_GIVEN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_FILES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_FILES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_LAYER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_LAYER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_PARCEL_LAYER() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_PARCEL_LAYER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_REPORT() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_REPORT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_SECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_SECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TRAVERSE_X_FILES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TRAVERSE_X_FILES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_TWO_SOLUTION_FOUND_SELECT_ONE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_TWO_SOLUTION_FOUND_SELECT_ONE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_UNKNOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_UNKNOWN_NOT_ALLOWED_ON_SIDE_SHOT_AT_ROW() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_UNKNOWN_NOT_ALLOWED_ON_SIDE_SHOT_AT_ROW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_UNKNOWN_SOLUTION1() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_UNKNOWN_SOLUTION1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_UNKNOWN_SOLUTION2() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_UNKNOWN_SOLUTION2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_UPDATE_POLYLINE_TRAVERSE_LOADED_FROM() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_UPDATE_POLYLINE_TRAVERSE_LOADED_FROM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_USE_POB_AS_POC() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_USE_POB_AS_POC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_WEST() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_WEST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ZOOM_EXTENTS() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ZOOM_EXTENTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ZOOM_IN_DRAWING() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ZOOM_IN_DRAWING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ZOOM_TO_EXTENTS_OF_SELECTED_SIDES() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ZOOM_TO_EXTENTS_OF_SELECTED_SIDES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ZOOM_TO_EXTENTS_OF_TRAVERSE() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ZOOM_TO_EXTENTS_OF_TRAVERSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AECCTRT_STR_ZOOM_TO_SELECTION() As String
            Get
                Return ResourceManager.GetString("AECCTRT_STR_ZOOM_TO_SELECTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BlankCheck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BlankCheck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property C3D() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("C3D", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CheckYes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CheckYes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CollapseButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapseButton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CommandSettings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CommandSettings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CreateChain() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CreateChain", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CreateCogoPoint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CreateCogoPoint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CreateFromPolyline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CreateFromPolyline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CurveCalculator() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CurveCalculator", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property enter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("enter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ExpandButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExpandButton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MoveDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveDown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MoveUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveUp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NewTraverse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewTraverse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property panToSource() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panToSource", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Pick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PickObject() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PickObject", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PointPick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PointPick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property print() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property rect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Reverse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reverse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReverseButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReverseButton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property saveas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("saveas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SelectObject() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SelectObject", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property sqrt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sqrt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tenX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tenX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property UnChecked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnChecked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ZoomExtents() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomExtents", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property zoomObject() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomObject", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

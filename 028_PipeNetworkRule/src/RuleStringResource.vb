''' <summary>
''' Holds the string identifiers that rules pass to PipeNetworkState.RuleResourceString to look up
''' the text they use as parameter keys and as error messages. In StructureDrop, for example, the
''' looked-up text for STR_MAXIMUM_DROP_VALUE is the key for both reading the maximum drop and
''' writing the computed drop and its error. Reads and writes of one parameter therefore stay
''' matched only when both go through the same constant. Each constant is a String typed from its
''' literal, and lookups use that literal, so changing a value changes which text every caller
''' receives.
''' </summary>
Public Class RuleStringResource

    Public Const STR_COVER_AND_SLOPE = "101"
    Public Const STR_STORM_SEWER = "102"
    Public Const STR_PIPE_NETWORK_RULE_CATALOGS = "103"
    Public Const STR_THIS_CATALOG_CONTAINS_PIPE_NETWORK_RULES = "104"
    Public Const STR_ADJUSTS_THE_SLOPE = "105"
    Public Const STR_MINIMUM_SLOPE = "106"
    Public Const STR_MAXIMUM_SLOPE = "107"
    Public Const STR_PREFERRED_SLOPE = "108"
    Public Const STR_DETERMINES_IF_PIPE_IS_ABOVE_A_SURFACE = "109"
    Public Const STR_PIPE_ABOVE_SURFACE = "110"
    Public Const STR_MINIMUM_COVER = "111"
    Public Const STR_MAXIMUM_COVER = "112"

    Public Const STR_PIPE_DROP_ACROSS_STRUCTURE = "113"
    Public Const STR_MATCH_CROWN = "114"
    Public Const STR_MATCH_CENTERLINE = "115"
    Public Const STR_MATCH_INVERT = "116"
    Public Const STR_DROP_AMOUNT = "117"
    Public Const STR_INSERTION_RIM_ELEVATION_ADJUSTMENT = "118"
    Public Const STR_LENGTH_CHECK = "119"
    Public Const STR_MAXIMUM_LENGTH = "120"
    Public Const STR_MINIMUM_LENGTH = "121"
    Public Const STR_DROP_RULE = "122"
    Public Const STR_PIPE_TO_PIPE_MATCH = "123"
    Public Const STR_MATCH_LOCATION = "124"
    Public Const STR_DROP_VALUE = "125"
    Public Const STR_CROWN = "126"
    Public Const STR_CENTERLINE = "127"
    Public Const STR_INVERT = "128"
    Public Const STR_SUCCEEDED = "129"
    Public Const STR_OK = "130"
    Public Const STR_DROP_REFERENCE_LOCATION = "131"
    Public Const STR_MAXIMUM_DROP_VALUE = "133"
    Public Const STR_APPLY_MAX_SLOPE = "134"
    Public Const STR_PREFERRED_DROP_AMOUNT = "135"
    Public Const STR_MATCH_TYPE = "136"
    Public Const STR_ALIGNS_INVERT_CROWN_OR_CENTERLINE_TO_MATCH_ANOTHER_PIPE = "137"
    Public Const STR_VALUE_THAT_PART_SHOULD_DROP_BY_AFTER_ADJUSTING_INVERT_CROWN_OR_CENTERLINE = "138"
    Public Const STR_MAXIMUM_PIPE_SIZE_CHECK = "139"
    Public Const STR_MAXIMUM_PIPE_DIAMETER_OR_WIDTH = "140"
    Public Const STR_COVER_ONLY = "141"
    Public Const STR_SUMP_DEPTH = "142"

    Public Const STR_APPLY_STRUCTURE_DROP = "144"
    Public Const STR_MINIMUM_COVER_IS_EXCEEDED = "145"
    Public Const STR_MAXIMUM_COVER_IS_EXCEEDED = "146"
    Public Const STR_MAXIMUM_SLOPE_IS_EXCEEDED = "147"
    Public Const STR_MINIMUM_SLOPE_IS_EXCEEDED = "148"
    Public Const STR_MAXIMUM_PIPE_SIZE_IS_EXCEEDED = "149"
    Public Const STR_EXCEEDS_THE_MAXIMUM_PIPE_LENGTH_BY = "150"
    Public Const STR_RULE_APPLIES_TO_PIPE_ONLY_RUNS = "151"
    Public Const STR_RULE_APPLIES_TO_JUNCTION_STRUCTURES_ONLY = "152"
    Public Const STR_MAXIMUM_DROP_EXCEEDED = "153"
    Public Const STR_PIPE_START_LOCATION = "181"
    Public Const STR_PIPE_START_OFFSET = "186"
    Public Const STR_PIPE_END_LOCATION = "187"
    Public Const STR_PIPE_END_OFFSET = "189"

End Class

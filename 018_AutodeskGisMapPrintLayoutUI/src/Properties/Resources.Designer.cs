// The print layout UI's string resources (Properties/Resources.resx), read through a ResourceManager.
namespace Autodesk.Gis.Map.PrintLayout.UI.Properties
{
    using System.Globalization;
    using System.Resources;

    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal Resources() { }

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("Autodesk.Gis.Map.PrintLayout.UI.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static CultureInfo Culture { get; set; }

        internal static string ApplyStyleLegendItemText => ResourceManager.GetString("ApplyStyleLegendItemText", Culture);
        internal static string Centimeters => ResourceManager.GetString("Centimeters", Culture);
        internal static string CreatePLEParams => ResourceManager.GetString("CreatePLEParams", Culture);
        internal static string CurrentDrawing => ResourceManager.GetString("CurrentDrawing", Culture);
        internal static string Decimeters => ResourceManager.GetString("Decimeters", Culture);
        internal static string EnterCommandArgumentGeneric => ResourceManager.GetString("EnterCommandArgumentGeneric", Culture);
        internal static string EnterCustomScale => ResourceManager.GetString("EnterCustomScale", Culture);
        internal static string EnterPleID => ResourceManager.GetString("EnterPleID", Culture);
        internal static string EnterScaleDenominator => ResourceManager.GetString("EnterScaleDenominator", Culture);
        internal static string ErrorDeleteDefaultMap => ResourceManager.GetString("ErrorDeleteDefaultMap", Culture);
        internal static string ErrorNameExist => ResourceManager.GetString("ErrorNameExist", Culture);
        internal static string ExportStyleDlgTitle => ResourceManager.GetString("ExportStyleDlgTitle", Culture);
        internal static string Feet => ResourceManager.GetString("Feet", Culture);
        internal static string FractionScaleMenuItemText => ResourceManager.GetString("FractionScaleMenuItemText", Culture);
        internal static string Inches => ResourceManager.GetString("Inches", Culture);
        internal static string InsertPleMessageAndKeywords => ResourceManager.GetString("InsertPleMessageAndKeywords", Culture);
        internal static string InvalidAlignment => ResourceManager.GetString("InvalidAlignment", Culture);
        internal static string InvalidColor => ResourceManager.GetString("InvalidColor", Culture);
        internal static string InvalidHorizontalMargin => ResourceManager.GetString("InvalidHorizontalMargin", Culture);
        internal static string InvalidLegendStyle => ResourceManager.GetString("InvalidLegendStyle", Culture);
        internal static string InvalidLegendTitle => ResourceManager.GetString("InvalidLegendTitle", Culture);
        internal static string InvalidLineWeight => ResourceManager.GetString("InvalidLineWeight", Culture);
        internal static string InvalidMapName => ResourceManager.GetString("InvalidMapName", Culture);
        internal static string InvalidRowType => ResourceManager.GetString("InvalidRowType", Culture);
        internal static string InvalidStyleName => ResourceManager.GetString("InvalidStyleName", Culture);
        internal static string InvalidTextHeight => ResourceManager.GetString("InvalidTextHeight", Culture);
        internal static string InvalidTransparency => ResourceManager.GetString("InvalidTransparency", Culture);
        internal static string InvalidVerticalMargin => ResourceManager.GetString("InvalidVerticalMargin", Culture);
        internal static string Kilometers => ResourceManager.GetString("Kilometers", Culture);
        internal static string LayoutElementNotOfCorrectType => ResourceManager.GetString("LayoutElementNotOfCorrectType", Culture);
        internal static string Legend => ResourceManager.GetString("Legend", Culture);
        internal static string LegendBrowseForStylesHeader => ResourceManager.GetString("LegendBrowseForStylesHeader", Culture);
        internal static string LegendCustomizeItemText => ResourceManager.GetString("LegendCustomizeItemText", Culture);
        internal static string LegendDialogTitle => ResourceManager.GetString("LegendDialogTitle", Culture);
        internal static string LegendPropertiesItemText => ResourceManager.GetString("LegendPropertiesItemText", Culture);
        internal static string LegendStyleComment => ResourceManager.GetString("LegendStyleComment", Culture);
        internal static string LegendStyleExportHeaderText => ResourceManager.GetString("LegendStyleExportHeaderText", Culture);
        internal static string LinkLegendItemText => ResourceManager.GetString("LinkLegendItemText", Culture);
        internal static string LinkNorthArrowItemText => ResourceManager.GetString("LinkNorthArrowItemText", Culture);
        internal static string LinkScalebarItemText => ResourceManager.GetString("LinkScalebarItemText", Culture);
        internal static string LinkedToViewport => ResourceManager.GetString("LinkedToViewport", Culture);
        internal static string LoadNorthArrow => ResourceManager.GetString("LoadNorthArrow", Culture);
        internal static string LoadScalebar => ResourceManager.GetString("LoadScalebar", Culture);
        internal static string MapDuplicateDlgTitle => ResourceManager.GetString("MapDuplicateDlgTitle", Culture);
        internal static string MapNewDlgTitle => ResourceManager.GetString("MapNewDlgTitle", Culture);
        internal static string MapPropertiesTitle => ResourceManager.GetString("MapPropertiesTitle", Culture);
        internal static string Meters => ResourceManager.GetString("Meters", Culture);
        internal static string Miles => ResourceManager.GetString("Miles", Culture);
        internal static string Millimeters => ResourceManager.GetString("Millimeters", Culture);
        internal static string NewMapName => ResourceManager.GetString("NewMapName", Culture);
        internal static string NormalizedMapScaleText => ResourceManager.GetString("NormalizedMapScaleText", Culture);
        internal static string NorthArrow => ResourceManager.GetString("NorthArrow", Culture);
        internal static string NorthArrowCustomLoad => ResourceManager.GetString("NorthArrowCustomLoad", Culture);
        internal static string NotSupportCopyCutClip => ResourceManager.GetString("NotSupportCopyCutClip", Culture);
        internal static string OperationValidOnlyInPaperSpace => ResourceManager.GetString("OperationValidOnlyInPaperSpace", Culture);
        internal static string PickedEntityNotFloatingViewport => ResourceManager.GetString("PickedEntityNotFloatingViewport", Culture);
        internal static string PromptDrawOrderHatchOnBottom => ResourceManager.GetString("PromptDrawOrderHatchOnBottom", Culture);
        internal static string PromptDrawOrderTextOnTop => ResourceManager.GetString("PromptDrawOrderTextOnTop", Culture);
        internal static string ProvideHiddenLayers => ResourceManager.GetString("ProvideHiddenLayers", Culture);
        internal static string ResetToNorthUpItemText => ResourceManager.GetString("ResetToNorthUpItemText", Culture);
        internal static string ScaleBar => ResourceManager.GetString("ScaleBar", Culture);
        internal static string ScaleBarCustomLoad => ResourceManager.GetString("ScaleBarCustomLoad", Culture);
        internal static string ScaleBarPropertyItemText => ResourceManager.GetString("ScaleBarPropertyItemText", Culture);
        internal static string SelectBlock => ResourceManager.GetString("SelectBlock", Culture);
        internal static string SelectInsertionPoint => ResourceManager.GetString("SelectInsertionPoint", Culture);
        internal static string SelectLegendNothingElse => ResourceManager.GetString("SelectLegendNothingElse", Culture);
        internal static string SelectLegendStyle => ResourceManager.GetString("SelectLegendStyle", Culture);
        internal static string SelectLinkedLegend => ResourceManager.GetString("SelectLinkedLegend", Culture);
        internal static string SelectMap => ResourceManager.GetString("SelectMap", Culture);
        internal static string SelectPleToLink => ResourceManager.GetString("SelectPleToLink", Culture);
        internal static string SelectPleToUnlink => ResourceManager.GetString("SelectPleToUnlink", Culture);
        internal static string SelectPrintLayoutElement => ResourceManager.GetString("SelectPrintLayoutElement", Culture);
        internal static string SelectVPForElement => ResourceManager.GetString("SelectVPForElement", Culture);
        internal static string SelectViewport => ResourceManager.GetString("SelectViewport", Culture);
        internal static string SelectedLegendNotAssociated => ResourceManager.GetString("SelectedLegendNotAssociated", Culture);
        internal static string SetLegendStyleConfirmationMessage => ResourceManager.GetString("SetLegendStyleConfirmationMessage", Culture);
        internal static string SetScaleItemText => ResourceManager.GetString("SetScaleItemText", Culture);
        internal static string SpecifyAnotherPoint => ResourceManager.GetString("SpecifyAnotherPoint", Culture);
        internal static string SuccessfullyCreated => ResourceManager.GetString("SuccessfullyCreated", Culture);
        internal static string UnlinkedLegendItemText => ResourceManager.GetString("UnlinkedLegendItemText", Culture);
        internal static string UnlinkedNorthArrowItemText => ResourceManager.GetString("UnlinkedNorthArrowItemText", Culture);
        internal static string UnlinkedScalebarItemText => ResourceManager.GetString("UnlinkedScalebarItemText", Culture);
        internal static string UnsupportedFileFormat => ResourceManager.GetString("UnsupportedFileFormat", Culture);
        internal static string UpdateLegendConfirmationMessage => ResourceManager.GetString("UpdateLegendConfirmationMessage", Culture);
        internal static string UpdateLegendItemText => ResourceManager.GetString("UpdateLegendItemText", Culture);
        internal static string UpdateLegendStyleParams => ResourceManager.GetString("UpdateLegendStyleParams", Culture);
        internal static string VerifyDeleteMap => ResourceManager.GetString("VerifyDeleteMap", Culture);
        internal static string VerifyDeleteMapCaption => ResourceManager.GetString("VerifyDeleteMapCaption", Culture);
        internal static string ViewportAlreadyHasPleOfTypeAssociated => ResourceManager.GetString("ViewportAlreadyHasPleOfTypeAssociated", Culture);
        internal static string ViewportHasLinkedLegend => ResourceManager.GetString("ViewportHasLinkedLegend", Culture);
        internal static string ViewportHasLinkedNorthArrow => ResourceManager.GetString("ViewportHasLinkedNorthArrow", Culture);
        internal static string ViewportNotAssociatedWithMap => ResourceManager.GetString("ViewportNotAssociatedWithMap", Culture);
        internal static string XmlFilesFilter => ResourceManager.GetString("XmlFilesFilter", Culture);
        internal static string Yards => ResourceManager.GetString("Yards", Culture);
        internal static string NoCellStyleNode => ResourceManager.GetString("NoCellStyleNode", Culture);
        internal static string NoLegendStyleNode => ResourceManager.GetString("NoLegendStyleNode", Culture);
        internal static string NoStyleNode => ResourceManager.GetString("NoStyleNode", Culture);
    }
}

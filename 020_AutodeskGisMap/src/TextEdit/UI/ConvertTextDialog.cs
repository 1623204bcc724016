/*
 * Extends the MText conversion dialog so it also accepts single-line text. After base
 * initialization it swaps labels and tooltips for localized resource strings. After the base load
 * handler it sets the add and remove selection prompts. It supplies a selection filter that
 * matches MTEXT or TEXT entities, and it routes help to its own topic.
 */
namespace Autodesk.Gis.Map.TextEdit.UI
{
    using Autodesk.AutoCAD.DatabaseServices;

    using Autodesk.AutoCAD.EditorInput;
    using Autodesk.AutoCAD.ApplicationServices;
    using System.Windows;
    using System;
 
    using AcAp = Autodesk.AutoCAD.ApplicationServices;

     internal class ConvertTextDialog : ConvertMTextDialog
    {
        public void ChangeContent()
        {
        }
       
        protected override void OnInitialized(EventArgs e)
        {
            // Base initialization runs first, so the resource strings assigned below replace any
            // text the base dialog put on the same controls.
            base.OnInitialized(e);

            // FindResource throws when a key is missing, so each key used here must exist in the
            // window's resources.
            Label_1.Content = (string)FindResource("Label.CreateTextLayer");

            //Source text
            TextBlock_1.Text = (string)FindResource("TextBlock.SourceText");
            TextBlock_3.Text = (string)FindResource("TextBlock.Filter");
            selectAllMTextRadioButton.Content = (string)FindResource("RadioButton.SelectAll.Text");
            selectAllMTextRadioButton.ToolTip = (string)FindResource("RadioButton.SelectAll.Tooltip");
            selectManuallyButton.ToolTip = (string)FindResource("Button.SelectManually.Tooltip");
            selectManuallyRadioButton.ToolTip = (string)FindResource("RadioButton.SelectManually.Tooltip");
        }
          protected override void ConvertMTextDialog_Loaded(object sender, RoutedEventArgs e)
          {
            base.ConvertMTextDialog_Loaded(sender, e);

            // The prompts are set after the base load handler returns, so these values are the
            // ones in effect once loading ends.
            _selectionPromptAdd = (string)FindResource("SelectionPromptAdd.Text");
            _selectionPromptRemove = (string)FindResource("SelectionPromptRemove.Text");
        
          }
           protected override SelectionFilter getSelectionFilter()
        {
             // In the DXF filter, group -4 pairs "<or" with "or>" to bracket an OR, and group 0
             // matches entity type, so an entity passes when its type is MTEXT or TEXT.
             return new SelectionFilter(new TypedValue[]
                                               {
                                                   new TypedValue(-4, "<or"), 
                                                   new TypedValue(0, "MTEXT"),
                                                   new TypedValue(0, "TEXT"),
                                                   new TypedValue(-4, "or>")
                                               }
                                                                       );
        }
        protected override void OnHelp(object sender, RoutedEventArgs args)
        {
            // Opens product help at the topic id given as the second argument.
            AcAp.Application.InvokeHelp(null, "MAPTEXT2ANN");
        }
    }
}

''' <summary>The About box: program name, version, credits and trademarks.</summary>
Friend Class HelpAbout
    Inherits ExpressDialog

    Public Sub New()
        Text = My.Resources.HelpAbout_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D
        CancelBut.Visible = False
        ' The title text is also the first label, shown in bold using the dialog's own Font.
        AddLabel(My.Resources.HelpAbout_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D).Font = New Font(Font, FontStyle.Bold)
        ' The running assembly's version fills placeholder {0} of the resource text.
        AddLabel(String.Format(My.Resources.HelpAbout_Version___0____by_Autodesk__Inc_, My.Application.Info.Version.ToString()))
        AddLabel(My.Resources.HelpAbout___2007_Autodesk__Inc___All_rights_reserved_)
        AddLabel(My.Resources.HelpAbout_Third_Party_Software_Credits_and_Attributions)
        AddLabel(My.Resources.HelpAbout_Portions_Copyright___ComponentOne__LLC_1991_2005___All_Rights_Reserved_)
        AddLabel(My.Resources.HelpAbout_Trademarks)
        ' A maximum size of 420 wide with height 0 (no height limit) keeps this and the next long
        ' label from growing wider than 420 pixels.
        AddLabel(My.Resources.HelpAbout_The_following_are_registered_trademarks_or_trademarks_of_Autodesk__Inc___in_the_USA_and_other_countries__AutoCAD_and_Civil_3D___All_other_brand_names__product_names_or_trademarks_belong_to_their_respective_holders_).MaximumSize = New Size(420, 0)
        AddLabel(My.Resources.HelpAbout_All_use_of_this_Software_is_subject_to_the_terms_and_conditions_of_the_Autodesk_End_User_License_Agreement_accepted_upon_installation_of_this_Software_and_or_packaged_with_the_Software_).MaximumSize = New Size(420, 0)
    End Sub

End Class

''' <summary>
''' The change of section (Afd) from Nyheder's menu, whose items Loginform_SUB.Make_Afd builds.
''' </summary>
Module Nyt_afsnit
    ''' <summary>
    ''' Makes the clicked item's section (its Tag holds the Afd Id1) the user's, keeps it for the
    ''' next start and reloads the section's data.
    ''' </summary>
    Public Sub AendreAfsnitFraNyheder(sender As Object, e As EventArgs)
        Afsnit = CType(sender, ToolStripItem).Tag.ToString
        Write_to_file_txt.Write_value_to_txt("Afsnit", Afsnit)
        load_systraydata()
    End Sub
End Module

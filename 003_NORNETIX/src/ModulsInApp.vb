''' <summary>
''' The parts of the program that a site or a plan has switched off: Admin_afd.NoShowComponent for
''' the site and [Plan].NoShowComponentsPlan for the plan shown in Plan_new, lists of names split
''' by "-", ",", ";" or blanks.
''' </summary>
Module ModulsInApp
    Private Function Navne(MedPlan As Boolean) As String()
        Dim Liste As String = ParameterGrouddata.NoShowComponent & "-" & If(MedPlan, Plan_new.NoShowComponentsPlan, "")
        Return Liste.ToLower.Split({"-"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>True when Navn is among the switched-off names of the site or of Plan_new's plan.</summary>
    Public Function IsModuleInApp(Navn As String) As Boolean
        Return Navne(True).Contains(Navn.ToLower)
    End Function

    ''' <summary>Hides the controls and menu items of f whose names are switched off.</summary>
    Public Sub RemoveComponents(f As Form)
        Dim Skjul() As String = Navne(TypeOf f Is Plan_new)
        If Skjul.Length > 0 Then SkjulIn(f, Skjul)
    End Sub

    Private Sub SkjulIn(c As Control, Skjul() As String)
        For Each b As Control In c.Controls
            If Skjul.Contains(b.Name.ToLower) Then b.Visible = False
            If TypeOf b Is ToolStrip Then SkjulMenu(CType(b, ToolStrip).Items, Skjul)
            SkjulIn(b, Skjul)
        Next
    End Sub

    Private Sub SkjulMenu(Items As ToolStripItemCollection, Skjul() As String)
        For Each i As ToolStripItem In Items
            If Skjul.Contains(i.Name.ToLower) Then i.Visible = False
            If TypeOf i Is ToolStripDropDownItem Then SkjulMenu(CType(i, ToolStripDropDownItem).DropDownItems, Skjul)
        Next
    End Sub
End Module

Imports AstSTEELAUTOMATIONLib
Imports DSCODBCCOMLib

''' <summary>
''' What a plug-in does with the library, with the stand-ins in stubs/ as the CAD host.
''' </summary>
Module Program

    ''' <summary>
    ''' A page with a level list: its display checks levels 2 and 4, and each close of the list
    ''' writes the levels chosen.
    ''' </summary>
    Private Class LevelsPage
        Inherits ASPropertyPageBase

        Private WithEvents m_LevelList As New DiagonalBraceLevelList

        Public Sub New()
            For n As Integer = 1 To 4
                m_LevelList.AddItems("Rail level " & n)
            Next
            Controls.Add(m_LevelList)
            Dock = DockStyle.Fill
        End Sub

        Public Overrides Sub UpdateDisplay()
            m_LevelList.Levels = "2,4"
        End Sub

        Private Sub m_LevelList_ChangeCompleted() Handles m_LevelList.ChangeCompleted
            Console.WriteLine("Levels chosen: " & m_LevelList.Levels)
        End Sub
    End Class

    Sub Main()
        ' The user's click on a beam, and a row of the host's rules table.
        Dim UI As New AstUI
        UI.QueueClick(New AstObject(eClassType.kBeamClass))
        OdbcUtils.Defaults((12, "Width")) = 120.5

        Dim Picked As IAstObject = Nothing
        Dim Result = GeneralHelpers.SelectSingleObject(UI, eClassType.kBeamClass, Picked, 1)
        Console.WriteLine("Picked: " & Picked.ClassType.ToString & " (" & Result.ToString & ")")
        Console.WriteLine("Default C12_Width: " & GeneralHelpers.GetDefaultDouble("C12_Width"))

        Dim Page As New LevelsPage
        Dim Pages As New DialogList
        Pages.Add(Page, 101)
        Pages.UpdateDisplays()
        Dim PageForm As New Form
        PageForm.Controls.Add(Page)
        Application.Run(PageForm)
    End Sub
End Module

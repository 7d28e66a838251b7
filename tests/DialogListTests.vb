''' <summary>
''' Checks how DialogList handles pages. Each added page gets its title number, UpdateDisplays
''' refreshes the pages in the order they were added, and pages are indexed from 1, so removing page
''' 1 moves the second page to index 1.
''' </summary>
Public Class DialogListTests

    Private Class RecordingPage
        Inherits ASPropertyPageBase

        Private m_Updated As List(Of Integer)

        Public Sub New(ByVal Updated As List(Of Integer))
            m_Updated = Updated
        End Sub

        Public Overrides Sub UpdateDisplay()
            ' Records the title in the shared list, which shows which pages were updated and in
            ' what order.
            m_Updated.Add(DialogTitle)
        End Sub
    End Class

    <Fact>
    Public Sub AddTitlesPagesAndUpdateDisplaysFollowsTheirOrder()
        Dim Updated As New List(Of Integer)
        Dim First As New RecordingPage(Updated), Second As New RecordingPage(Updated)
        Dim Pages As New DialogList
        Pages.Add(First, 101)
        Pages.Add(Second, 102)

        Pages.UpdateDisplays()
        Assert.Equal({101, 102}, Updated)
        Assert.Equal(2, Pages.Count)
        Assert.Same(Second, Pages(2))
        Assert.Equal({First, Second}, Pages.Cast(Of ASPropertyPageBase)())

        Pages.Remove(1)
        Assert.Equal(1, Pages.Count)
        Assert.Same(Second, Pages(1))
    End Sub
End Class

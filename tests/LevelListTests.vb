<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class LevelListTests

    ''' <summary>
    ''' Items are named Level 1 to Level n, so item index i is level i+1.
    ''' </summary>
    Private Shared Function NewList(ByVal ItemCount As Integer) As DiagonalBraceLevelList
        Dim List As New DiagonalBraceLevelList
        For n As Integer = 1 To ItemCount
            List.AddItems("Level " & n)
        Next
        Return List
    End Function

    Private Shared Sub MouseDownOnCombo(ByVal List As DiagonalBraceLevelList)
        ' OnMouseDown is protected on Control, so reflection calls it to simulate a click on the
        ' combo, and DoEvents lets the queued messages run.
        Dim OnMouseDown = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        OnMouseDown.Invoke(List.RailLevelCombo, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub LevelsCheckItemsAndChecksRebuildLevels()
        Dim List As New DiagonalBraceLevelList
        List.AddItems("Level 1")
        List.AddItems("Level 2", False)
        List.AddItems("Level 3", CheckState.Unchecked)
        Assert.Equal(3, List.AddItems("Level 4"))

        ' Levels are 1-based, so "3,1" checks indices 2 and 0. Reading back gives them in index
        ' order, "1,3", and the combo text shows the same.
        List.Levels = "3,1"
        Assert.Equal({0, 2}, List.RailLevelList.CheckedIndices.Cast(Of Integer)())
        Assert.Equal("1,3", List.Levels)
        Assert.Equal("1,3", List.RailLevelCombo.Text)

        ' Changing the checks directly rebuilds Levels and the combo text: checking level 4 and
        ' unchecking level 1 leaves "3,4".
        List.RailLevelList.SetItemChecked(3, True)
        List.RailLevelList.SetItemChecked(0, False)
        Assert.Equal("3,4", List.Levels)
        Assert.Equal("3,4", List.RailLevelCombo.Text)

        ' Clearing the items keeps Levels at its last value.
        List.CleatItems()
        Assert.Equal(0, List.RailLevelList.Items.Count)
        Assert.Equal("3,4", List.Levels)
    End Sub

    <Fact>
    Public Sub LevelsSkipEmptyAndOutOfRangeEntriesAndRejectNonNumeric()
        Dim List = NewList(4)
        ' Level 0, the empty entries and level 9 (beyond four items) are skipped, leaving level 2;
        ' a non-numeric entry throws InvalidCastException.
        List.Levels = "0,,2,9,"
        Assert.Equal("2", List.Levels)
        Assert.Equal({1}, List.RailLevelList.CheckedIndices.Cast(Of Integer)())
        Assert.Throws(Of InvalidCastException)(Sub() List.Levels = "2,x")
    End Sub

    <Fact>
    Public Sub MouseDownOpensAndClosesTheListAndEveryCloseRaisesChangeCompleted()
        Dim List = NewList(4)
        List.Levels = "4,2"
        Using Form As New Form
            Form.Controls.Add(List)
            Form.Show()
            Application.DoEvents()
            Assert.Equal("2,4", List.Levels)
            Dim Closes As Integer = 0
            AddHandler List.ChangeCompleted, Sub() Closes += 1
            Assert.False(List.ListVisible)

            ' The first mouse-down opens the list without raising ChangeCompleted, and the second
            ' closes it and raises it once.
            MouseDownOnCombo(List)
            Assert.True(List.ListVisible)
            Assert.Equal(0, Closes)
            MouseDownOnCombo(List)
            Assert.False(List.ListVisible)
            Assert.Equal(1, Closes)

            ' Opening and closing through ListVisible raises it again on the close.
            List.ListVisible = True
            List.ListVisible = False
            Assert.Equal(2, Closes)
        End Using
    End Sub

    <Fact>
    Public Sub ResizingLaysTheListOutUnderTheCombo()
        Dim List = NewList(4)
        ' The combo takes the full width and the list fills the height below it. A maximum size
        ' limits the list to that width and to the height left under the combo.
        List.Size = New Drawing.Size(200, 100)
        Dim ComboHeight As Integer = List.RailLevelCombo.Height
        Assert.Equal(200, List.RailLevelCombo.Width)
        Assert.Equal(New Drawing.Rectangle(0, ComboHeight, 200, List.Height - ComboHeight), List.RailLevelList.Bounds)

        List.MaximumSize = New Drawing.Size(150, 80)
        Assert.Equal(New Drawing.Size(150, 80 - ComboHeight), List.RailLevelList.MaximumSize)
        Assert.Equal(150, List.RailLevelList.Width)
    End Sub
End Class

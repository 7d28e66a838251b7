''' <summary>
''' A user control that pairs a combo box header (RailLevelCombo) with a checked list
''' (RailLevelList) that opens below it as a multi-select dropdown. Levels holds the 1-based
''' positions of the checked items as a comma-separated string, for example "1,3". Setting Levels
''' checks the matching items, and checking an item rebuilds that string and shows it as the combo's
''' only entry. Clicking the combo shows or hides the list, and every hide raises ChangeCompleted.
''' Items must be added through AddItems before Levels is set, because numbers beyond the item count
''' are dropped.
''' </summary>
Public Class DiagonalBraceLevelList
#Region "Control Declarations"
    Public Event ChangeCompleted()
    ''' <summary>
    ''' Backing value for Levels, written by both the Levels setter and the ItemCheck handler, for
    ''' example "2,4" when the second and fourth items are checked.
    ''' </summary>
    Private m_Levels As String = ""

#End Region

#Region "Load/Size/Show Control"

    Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
            ' The combo's height is subtracted so that the combo and the list together stay within
            ' the control's maximum size.
            RailLevelList.MaximumSize = New System.Drawing.Size(value.Width, value.Height - RailLevelCombo.Height)

        End Set
    End Property

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        ' The list starts closed, so only the combo row is seen until the user clicks it.
        RailLevelList.Visible = False
        Me.SendToBack()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        RailLevelCombo.Width = Me.Width
        RailLevelList.Width = Me.Width
        RailLevelList.Height = Me.Height - RailLevelCombo.Height
        RailLevelList.Location = New System.Drawing.Point(0, RailLevelCombo.Height)
        ' Keeps the control's height equal to the combo plus the list, so the list fills the space
        ' below the header.
        Me.Height = RailLevelCombo.Height + RailLevelList.Height
    End Sub

    Private Sub RailLevelList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RailLevelList.LostFocus
        ' If focus moved to the combo, the list is kept open so that the combo's MouseDown handler
        ' finds it visible and closes it, rather than reopening it.
        If RailLevelCombo.Focused Then

            RailLevelList.Visible = True
            Me.BringToFront()
        Else
            RailLevelList.Visible = False
            Me.SendToBack()
        End If
    End Sub

    Public Overloads Property ListVisible() As Boolean
        Get
            Return RailLevelList.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Hiding the list through this property also raises ChangeCompleted, via the
            ' VisibleChanged handler.
            RailLevelList.Visible = value
        End Set
    End Property

#End Region

#Region "Manage Controls"

    Public Property Levels() As String
        Get
            Return m_Levels
        End Get
        Set(ByVal value As String)
            m_Levels = value
            If m_Levels Is Nothing Then m_Levels = ""
            ' Empty entries such as the middle one in "2,,5" are skipped below, but a non-numeric
            ' entry makes CLng throw.
            Dim strLevels As String() = m_Levels.Split(",")
            Dim l As Long
            Dim lLvl As Long

            'uncheck all value in list
            For l = 0 To RailLevelList.Items.Count - 1
                RailLevelList.SetItemCheckState(l, CheckState.Unchecked)
            Next

            For Each strItem As String In strLevels
                If Not strItem = "" Then
                    lLvl = CLng(strItem)
                    ' Positions are 1-based, so "3" checks index 2, and 0 or numbers past the item
                    ' count are ignored. Each check raises ItemCheck, which rebuilds m_Levels from
                    ' the list, so "5,1" with five items is stored as "1,5".
                    If (lLvl > 0) And (lLvl <= RailLevelList.Items.Count) Then RailLevelList.SetItemCheckState(lLvl - 1, CheckState.Checked)
                End If
            Next

        End Set
    End Property

    Private Sub RailLevelCombo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RailLevelCombo.MouseDown
        ' The native dropdown is suppressed because the checked list serves as the dropdown.
        RailLevelCombo.DroppedDown = False
        If Not RailLevelList.Visible Then
            RailLevelList.Visible = True
            Me.BringToFront()
            RailLevelList.Focus()
            If RailLevelList.SelectedIndex > -1 Then RailLevelList.SetSelected(RailLevelList.SelectedIndex, True)
        Else
            RailLevelList.Visible = False
            Me.SendToBack()
        End If
    End Sub

    Private Sub RailLevelList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles RailLevelList.ItemCheck
        Dim nIndex As Integer
        ' ItemCheck fires before the item's state changes, so the changing item is read from
        ' e.NewValue and every other item from GetItemCheckState.
        m_Levels = ""

        For nIndex = 0 To RailLevelList.Items.Count - 1
            If e.Index = nIndex Then
                If e.NewValue = CheckState.Checked Then m_Levels = m_Levels + (nIndex + 1).ToString & ","
            ElseIf RailLevelList.GetItemCheckState(nIndex) = CheckState.Checked Then
                m_Levels = m_Levels + (nIndex + 1).ToString & ","
            End If
        Next
        ' A non-zero length counts as True, and the trailing comma is removed: "1,3," becomes
        ' "1,3", while an empty string stays empty.
        If m_Levels.Length Then m_Levels = m_Levels.Substring(0, m_Levels.Length - 1)

        ' The combo holds just one item, the summary string, and selecting it makes that string
        ' the displayed text.
        RailLevelCombo.Items.Clear()
        RailLevelCombo.Items.Add(m_Levels)
        RailLevelCombo.SelectedIndex = 0

    End Sub

    Private Sub RailLevelList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RailLevelList.VisibleChanged
        If Not RailLevelList.Visible Then
            RailLevelCombo.Focus()
            Me.SendToBack()

            ' Raised on every hide, whether the list lost focus, the combo was clicked, or
            ' ListVisible was set to False, even if no check changed.
            RaiseEvent ChangeCompleted()
        Else
            ' The height allows one line per item plus one spare line, so 4 items at a 15-pixel
            ' font height give 75 pixels.
            RailLevelList.Height = (RailLevelList.Items.Count + 1) * RailLevelList.Font.GetHeight
            Me.BringToFront()

        End If
    End Sub

#End Region

    Public Function AddItems(ByVal item As Object, ByVal isChecked As Boolean) As Integer
        ' The returned index is 0-based, and the item's position in Levels is that index plus 1.
        Return RailLevelList.Items.Add(item, isChecked)
    End Function

    Public Function AddItems(ByVal item As Object, ByVal Check As CheckState) As Integer
        Return RailLevelList.Items.Add(item, Check)
    End Function

    Public Function AddItems(ByVal item As Object) As Integer
        Return RailLevelList.Items.Add(item)
    End Function

    Public Sub CleatItems()
        ' Only the list is cleared, so m_Levels and the combo text keep their old values until the
        ' next check or Levels assignment.
        RailLevelList.Items.Clear()
    End Sub

End Class

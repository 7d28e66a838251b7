' Holds an ordered set of ASPropertyPageBase pages together with dialog-wide settings: a title
' number, a first-page bitmap number and a resize option. Add stamps each page with its title
' before storing it. UpdateDisplays and For Each both visit pages in insertion order through the
' shared underlying Collection. Item and Remove pass their argument straight to that Collection,
' so they accept its 1-based index or a key.
Imports System.Collections.ObjectModel

Public Class DialogList
    Implements IEnumerable

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection, whose indexes start at 1, so the first added page is
    ''' Item(1).
    ''' </summary>
    Private m_Collection As New Collection
    Private m_MainTitle As Integer
    Private m_FirstPageBitmap As Integer
    Private m_ResizeOption As AstSTEELAUTOMATIONLib.eGUIDimension

    Public Property MainTitle() As Integer
        Get
            Return m_MainTitle
        End Get
        Set(ByVal Value As Integer)
            m_MainTitle = Value
        End Set
    End Property

    Public Property FirstPageBitmap() As Integer
        Get
            Return m_FirstPageBitmap
        End Get
        Set(ByVal Value As Integer)
            m_FirstPageBitmap = Value
        End Set
    End Property

    Public Property ResizeOption() As AstSTEELAUTOMATIONLib.eGUIDimension
        Get
            Return m_ResizeOption
        End Get
        Set(ByVal Value As AstSTEELAUTOMATIONLib.eGUIDimension)
            m_ResizeOption = Value
        End Set
    End Property

    Public Sub UpdateDisplays()
        ' Each page refreshes in the order it was added.
        For Each falcoPage As ASPropertyPageBase In m_Collection
            falcoPage.UpdateDisplay()
        Next
    End Sub


    Public Sub Add(ByVal NewDialog As ASPropertyPageBase, ByVal Title As Integer)
        NewDialog.DialogTitle = Title
        ' No key is given here, so pages can be looked up only by position.
        m_Collection.Add(NewDialog)
    End Sub

    Default Friend ReadOnly Property Item(ByVal vntIndexKey As Object) As ASPropertyPageBase
        Get
            ' The stored object is cast back to ASPropertyPageBase, which holds because Add
            ' accepts only that type.
            Item = CType(m_Collection.Item(vntIndexKey), ASPropertyPageBase)
        End Get
    End Property

    Friend ReadOnly Property Count() As Integer
        Get
            Count = m_Collection.Count
        End Get
    End Property

    Friend Sub Remove(ByRef vntIndexKey As Object)
        If Not (m_Collection.Item(vntIndexKey) Is Nothing) Then
            ' Removing by index shifts the later pages down by one, so indexes held from before
            ' the removal move.
            m_Collection.Remove(vntIndexKey)
        End If
    End Sub

    Friend Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = m_Collection.GetEnumerator
    End Function
End Class

' A plain stand-in for DSCODBCCOMLib, the rules-database utilities of the CAD host: only the members
' that ASBaseLibrary calls. Its two tables stand for the host's database and are filled by the
' caller that stands for it.
Namespace DSCODBCCOMLib

    Public Class OdbcUtils
        ''' <summary>
        ''' The host's GUI texts, by number.
        ''' </summary>
        Public Shared ReadOnly GUIStrings As New Dictionary(Of Integer, String)

        ''' <summary>
        ''' The rule defaults, by class number and name.
        ''' </summary>
        Public Shared ReadOnly Defaults As New Dictionary(Of (Integer, String), Object)

        ''' <summary>
        ''' A number not in the table throws, as a missing row would.
        ''' </summary>
        Public Function GetGUIString(ByVal Number As Integer) As String
            Return GUIStrings(Number)
        End Function

        Public Function GetDefaultDouble(ByVal DefaultClass As Integer, ByVal DefaultName As String) As Double
            Return CDbl(Defaults((DefaultClass, DefaultName)))
        End Function

        Public Function GetDefaultInt(ByVal DefaultClass As Integer, ByVal DefaultName As String) As Integer
            Return CInt(Defaults((DefaultClass, DefaultName)))
        End Function

        Public Function GetDefaultString(ByVal DefaultClass As Integer, ByVal DefaultName As String) As String
            Return CStr(Defaults((DefaultClass, DefaultName)))
        End Function
    End Class

End Namespace

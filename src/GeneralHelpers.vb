' Shared helpers for the AstSTEELAUTOMATIONLib UI and the DSCODBCCOMLib defaults database. The
' selection helpers reset the UI class filter, accept one to three class types, prompt the user,
' and by default turn any listed failure code into a COMException through
' ThrowExceptionAppropriate. The default lookups create a new OdbcUtils on each call and take
' either a class and name pair or a "C<class>_<name>" column key, which GetClassAndNameFromString
' splits. AddAstorRulesDSNToTableName prefixes unqualified table names.
Imports DSCODBCCOMLib
Imports ASRepository

Public Class GeneralHelpers

    Public Shared Function SelectMultipleObjects(ByRef pAstUI As AstSTEELAUTOMATIONLib.AstUI, ByRef SelectClassType As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectObject As AstSTEELAUTOMATIONLib.AstObjectsArr, ByVal PromptNo As Integer, Optional ByVal ThrowException As Boolean = True) As AstSTEELAUTOMATIONLib.eUIErrorCodes

        Dim OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes
        ' The filter is cleared before any class is appended, so only the class type passed in is
        ' offered at this prompt.
        pAstUI.ClearClassFilter()
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType)
        ' The picked objects come back through the ByRef SelectObject, and the status comes back
        ' through OutErrCode.
        SelectObject = pAstUI.AcquireMultipleObjects(PromptNo, OutErrCode)
        ' When ThrowException is False, the caller must check the returned code before using
        ' SelectObject.
        If ThrowException Then ThrowExceptionAppropriate(OutErrCode)
        Return OutErrCode
    End Function

    Public Shared Function SelectSingleObject(ByRef pAstUI As AstSTEELAUTOMATIONLib.AstUI, ByRef SelectClassType As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectObject As AstSTEELAUTOMATIONLib.IAstObject, ByVal PromptNo As Integer, Optional ByVal ThrowException As Boolean = True) As AstSTEELAUTOMATIONLib.eUIErrorCodes
        Dim OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes
        pAstUI.ClearClassFilter()
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType)
        SelectObject = pAstUI.AcquireSingleObject(PromptNo, OutErrCode)
        If ThrowException Then ThrowExceptionAppropriate(OutErrCode)
        Return OutErrCode
    End Function

    Public Shared Function SelectSingleBeamWihtEnd(ByRef pAstUI As AstSTEELAUTOMATIONLib.AstUI, ByRef SelectClassType As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectObject As AstSTEELAUTOMATIONLib.IAstObject, ByRef beamEnd As AstSTEELAUTOMATIONLib.eBeamEnd, ByVal PromptNo As Integer, Optional ByVal ThrowException As Boolean = True) As AstSTEELAUTOMATIONLib.eUIErrorCodes
        Dim OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes
        pAstUI.ClearClassFilter()
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType)
        ' AcquireBeamWithEnd fills the ByRef beamEnd with the end of the beam that was picked.
        SelectObject = pAstUI.AcquireBeamWithEnd(PromptNo, OutErrCode, beamEnd)
        If ThrowException Then ThrowExceptionAppropriate(OutErrCode)
        Return OutErrCode
    End Function

    Public Shared Function SelectSingleObjectWithTwoFilter(ByRef pAstUI As AstSTEELAUTOMATIONLib.AstUI, ByRef SelectClassType1 As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectClassType2 As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectObject As AstSTEELAUTOMATIONLib.IAstObject, ByVal PromptNo As Integer, Optional ByVal ThrowException As Boolean = True) As AstSTEELAUTOMATIONLib.eUIErrorCodes
        Dim OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes
        pAstUI.ClearClassFilter()
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType1)
        ' Both class types are appended to the one cleared filter, so an object of either type can
        ' be picked.
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType2)
        SelectObject = pAstUI.AcquireSingleObject(PromptNo, OutErrCode)
        If ThrowException Then ThrowExceptionAppropriate(OutErrCode)
        Return OutErrCode
    End Function

    Public Shared Function SelectSingleObjectWithThreeFilter(ByRef pAstUI As AstSTEELAUTOMATIONLib.AstUI, ByRef SelectClassType1 As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectClassType2 As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectClassType3 As AstSTEELAUTOMATIONLib.eClassType, ByRef SelectObject As AstSTEELAUTOMATIONLib.IAstObject, ByVal PromptNo As Integer, Optional ByVal ThrowException As Boolean = True) As AstSTEELAUTOMATIONLib.eUIErrorCodes
        Dim OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes
        pAstUI.ClearClassFilter()
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType1)
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType2)
        pAstUI.GetClassFilter.AppendAcceptedClass(SelectClassType3)
        SelectObject = pAstUI.AcquireSingleObject(PromptNo, OutErrCode)
        If ThrowException Then ThrowExceptionAppropriate(OutErrCode)
        Return OutErrCode
    End Function

    Public Shared Sub ThrowExceptionAppropriate(ByVal OutErrCode As AstSTEELAUTOMATIONLib.eUIErrorCodes)
        ' A new OdbcUtils is created on every call, even when nothing is thrown; it is used only
        ' to fetch the message text.
        Dim DSCObject As New DSCODBCCOMLib.OdbcUtils
        Select Case OutErrCode
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUICancel
                ' Each case throws with a message fetched by number and its own fixed error code,
                ' so callers can tell a cancel (909999) from the other outcomes by ErrorCode.
                Throw New Runtime.InteropServices.COMException(DSCObject.GetGUIString(83301), 909999)
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUIError
                Throw New Runtime.InteropServices.COMException(DSCObject.GetGUIString(83302), 909998)
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUIInputTruncated
                Throw New Runtime.InteropServices.COMException(DSCObject.GetGUIString(83303), 909997)
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUINoResult
                Throw New Runtime.InteropServices.COMException(DSCObject.GetGUIString(83305), 909995)
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUIRejected
                Throw New Runtime.InteropServices.COMException(DSCObject.GetGUIString(83306), 909994)
            ' kUIKwd, and any code not listed here, return without throwing.
            Case AstSTEELAUTOMATIONLib.eUIErrorCodes.kUIKwd

        End Select
    End Sub

    Public Shared ReadOnly Property DatabaseUtilities As DSCODBCCOMLib.OdbcUtils
        Get
            ' Nothing is cached, so each access creates a new OdbcUtils instance.
            Return New OdbcUtils()
        End Get
    End Property

    Public Shared Function GetDefaultDouble(ByVal DefaultClass As AstSTEELAUTOMATIONLib.eClassType, ByVal DefaultName As String) As Double
        Return DatabaseUtilities().GetDefaultDouble(DefaultClass, DefaultName)
    End Function

    ''' <summary>
    ''' Accepts a column key such as "C12_Width", which is split into class 12 and the name "Width"
    ''' before the lookup.
    ''' </summary>
    Public Shared Function GetDefaultDouble(ByVal ColumnKey As String) As Double
        Try
            Dim DefaultClass As Integer, DefaultName As String
            GetClassAndNameFromString(ColumnKey, DefaultClass, DefaultName)
            Return DatabaseUtilities().GetDefaultDouble(DefaultClass, DefaultName)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetDefaultInteger(ByVal DefaultClass As AstSTEELAUTOMATIONLib.eClassType, ByVal DefaultName As String) As Integer
        Return DatabaseUtilities().GetDefaultInt(DefaultClass, DefaultName)
    End Function

    Public Shared Function GetDefaultInteger(ByVal ColumnKey As String) As Integer
        Try
            Dim DefaultClass As Integer, DefaultName As String
            GetClassAndNameFromString(ColumnKey, DefaultClass, DefaultName)
            Return DatabaseUtilities().GetDefaultInt(DefaultClass, DefaultName)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetDefaultString(ByVal DefaultClass As AstSTEELAUTOMATIONLib.eClassType, ByVal DefaultName As String) As String
        Return DatabaseUtilities().GetDefaultString(DefaultClass, DefaultName)
    End Function

    Public Shared Function GetDefaultString(ByVal ColumnKey As String) As String
        Try
            Dim DefaultClass As Integer, DefaultName As String
            GetClassAndNameFromString(ColumnKey, DefaultClass, DefaultName)
            Return DatabaseUtilities().GetDefaultString(DefaultClass, DefaultName)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Shared Sub GetClassAndNameFromString(ByVal FromString As String, ByRef DefaultClass As Integer, ByRef DefaultName As String)
        Try
            ' Worked example for "C12_Width": the first underscore is at position 4, Mid(s, 2, 2)
            ' gives "12", and Right(s, 9 - 4) gives "Width".
            If Not Left(FromString, 1) = "C" Then Throw New Exception("Invalid format of ColumnKey")
            Dim nPos As Integer = InStr(FromString, "_")
            ' Rejects a key with no underscore, or one that ends at the underscore and so has an
            ' empty name. "C_X" passes this check, but CInt("") then throws. Because only the
            ' first underscore splits the key, "C3_a_b" yields the name "a_b".
            If nPos < 1 Or nPos = Len(FromString) Then Throw New Exception("Invalid format of ColumnKey")
            DefaultClass = CInt(Mid(FromString, 2, nPos - 2))
            DefaultName = Right(FromString, Len(FromString) - nPos)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Function AddAstorRulesDSNToTableName(TableName As String) As String

        AddAstorRulesDSNToTableName = TableName

        ' "Beams" becomes "AstorRules.Beams", while an empty name, or one that already contains a
        ' dot such as "db.Beams", is returned unchanged.
        If Not TableName = "" And Not TableName.Contains(".") Then

            AddAstorRulesDSNToTableName = "AstorRules." & TableName

        End If

    End Function

End Class

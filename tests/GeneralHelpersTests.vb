Imports System.Runtime.InteropServices
Imports AstSTEELAUTOMATIONLib
Imports DSCODBCCOMLib

Public Class GeneralHelpersTests

    ''' <summary>
    ''' The same three objects of different classes are reused across picks, so Assert.Same can tell
    ''' which click came back.
    ''' </summary>
    Private ReadOnly Beam As New AstObject(eClassType.kBeamClass)
    Private ReadOnly Plate As New AstObject(eClassType.kPlateClass)
    Private ReadOnly Bolt As New AstObject(eClassType.kBoltClass)

    <Fact>
    Public Sub SelectCallsPickObjectsOfTheGivenClasses()
        Dim UI As New AstUI
        Dim Picked As IAstObject = Nothing
        ' Each pick takes one queued click from AstUI, so every call needs its own QueueClick
        ' first.
        UI.QueueClick(Beam)
        Assert.Equal(eUIErrorCodes.kUINormal, GeneralHelpers.SelectSingleObject(UI, eClassType.kBeamClass, Picked, 1))
        Assert.Same(Beam, Picked)

        Dim PickedEnd As eBeamEnd
        UI.QueueClick(Beam, eBeamEnd.kBeamEnd)
        ' PickedEnd returns the beam end that the click was queued near.
        GeneralHelpers.SelectSingleBeamWihtEnd(UI, eClassType.kBeamClass, Picked, PickedEnd, 1)
        Assert.Equal(eBeamEnd.kBeamEnd, PickedEnd)

        UI.QueueClick(Plate)
        GeneralHelpers.SelectSingleObjectWithTwoFilter(UI, eClassType.kBeamClass, eClassType.kPlateClass, Picked, 1)
        Assert.Same(Plate, Picked)
        UI.QueueClick(Bolt)
        GeneralHelpers.SelectSingleObjectWithThreeFilter(UI, eClassType.kBeamClass, eClassType.kPlateClass, eClassType.kBoltClass, Picked, 1)
        Assert.Same(Bolt, Picked)

        Dim PickedAll As AstObjectsArr = Nothing
        UI.QueueClick(Plate)
        UI.QueueClick(Beam)
        UI.QueueClick(Plate)
        ' The multiple pick takes the whole queue and keeps only the plates, so the beam between
        ' them is dropped.
        Assert.Equal(eUIErrorCodes.kUINormal, GeneralHelpers.SelectMultipleObjects(UI, eClassType.kPlateClass, PickedAll, 1))
        Assert.Equal({Plate, Plate}, PickedAll)
    End Sub

    <Fact>
    Public Sub AFilterLeftByAnEarlierPickDoesNotWidenTheNext()
        Dim UI As New AstUI
        Dim Picked As IAstObject = Nothing, PickedEnd As eBeamEnd, PickedAll As AstObjectsArr = Nothing
        UI.QueueClick(Bolt)
        ' This pick accepts beam, plate and bolt. The kUIRejected results below show that each
        ' later call narrows the filter back to its own classes.
        GeneralHelpers.SelectSingleObjectWithThreeFilter(UI, eClassType.kBeamClass, eClassType.kPlateClass, eClassType.kBoltClass, Picked, 1)

        UI.QueueClick(Plate)
        ' ThrowException:=False returns the failure as a code instead of throwing a COMException,
        ' and Picked is left Nothing.
        Assert.Equal(eUIErrorCodes.kUIRejected, GeneralHelpers.SelectSingleObject(UI, eClassType.kBeamClass, Picked, 1, ThrowException:=False))
        Assert.Null(Picked)
        UI.QueueClick(Plate)
        Assert.Equal(eUIErrorCodes.kUIRejected, GeneralHelpers.SelectSingleBeamWihtEnd(UI, eClassType.kBeamClass, Picked, PickedEnd, 1, False))
        UI.QueueClick(Beam)
        Assert.Equal(eUIErrorCodes.kUIRejected, GeneralHelpers.SelectSingleObjectWithTwoFilter(UI, eClassType.kPlateClass, eClassType.kBoltClass, Picked, 1, False))
        UI.QueueClick(Plate)
        ' The only queued plate is filtered out, so no object is accepted and the code is
        ' kUINoResult rather than kUIRejected.
        Assert.Equal(eUIErrorCodes.kUINoResult, GeneralHelpers.SelectMultipleObjects(UI, eClassType.kBoltClass, PickedAll, 1, False))
    End Sub

    <Fact>
    Public Sub EachPickingFailureThrowsItsOwnErrorCodeAndText()
        ' Each failure code is paired with the GUI text number its message comes from and with the
        ' ErrorCode the COMException carries.
        Dim Failures As (Code As eUIErrorCodes, TextNumber As Integer, ErrorCode As Integer)() = {(eUIErrorCodes.kUICancel, 83301, 909999), (eUIErrorCodes.kUIError, 83302, 909998),
                        (eUIErrorCodes.kUIInputTruncated, 83303, 909997), (eUIErrorCodes.kUINoResult, 83305, 909995),
                        (eUIErrorCodes.kUIRejected, 83306, 909994)}
        For Each Failure In Failures
            ' The text must be put in GUIStrings first, because GetGUIString throws on a number
            ' that isn't in the table.
            OdbcUtils.GUIStrings(Failure.TextNumber) = "Text " & Failure.TextNumber
            Dim Thrown = Assert.Throws(Of COMException)(Sub() GeneralHelpers.ThrowExceptionAppropriate(Failure.Code))
            Assert.Equal(Failure.ErrorCode, Thrown.ErrorCode)
            Assert.Equal("Text " & Failure.TextNumber, Thrown.Message)
        Next
        ' kUIKwd and kUINormal throw nothing.
        GeneralHelpers.ThrowExceptionAppropriate(eUIErrorCodes.kUIKwd)
        GeneralHelpers.ThrowExceptionAppropriate(eUIErrorCodes.kUINormal)

        Dim Picked As IAstObject = Nothing
        ' A new AstUI has no queued click, so the pick cancels, and the default throwing path
        ' raises the cancel code.
        Dim Cancelled = Assert.Throws(Of COMException)(Sub() GeneralHelpers.SelectSingleObject(New AstUI, eClassType.kBeamClass, Picked, 1))
        Assert.Equal(909999, Cancelled.ErrorCode)
    End Sub

    <Fact>
    Public Sub DefaultsAreReadByClassAndNameOrByKey()
        ' Defaults is a shared table keyed by class number and name, and the enum is stored as its
        ' integer.
        OdbcUtils.Defaults((eClassType.kPlateClass, "Thickness")) = 12.5
        OdbcUtils.Defaults((eClassType.kPlateClass, "Hole_Rows")) = 3
        OdbcUtils.Defaults((eClassType.kPlateClass, "Grade")) = "S355"
        Assert.Equal(12.5, GeneralHelpers.GetDefaultDouble(eClassType.kPlateClass, "Thickness"))
        Assert.Equal(3, GeneralHelpers.GetDefaultInteger(eClassType.kPlateClass, "Hole_Rows"))
        Assert.Equal("S355", GeneralHelpers.GetDefaultString(eClassType.kPlateClass, "Grade"))
        ' The same rows by key: kPlateClass is class 1.
        Assert.Equal(12.5, GeneralHelpers.GetDefaultDouble("C1_Thickness"))
        Assert.Equal(3, GeneralHelpers.GetDefaultInteger("C1_Hole_Rows"))
        Assert.Equal("S355", GeneralHelpers.GetDefaultString("C1_Grade"))
    End Sub

    <Theory>
    <InlineData("C_x")>
    <InlineData("X12_W")>
    <InlineData("C12_")>
    <InlineData("")>
    Public Sub AMalformedDefaultKeyThrows(ByVal ColumnKey As String)
        ' The row for C12_W exists, so each key below fails by its form: no number, a wrong
        ' prefix, no name, or an empty key.
        OdbcUtils.Defaults((12, "W")) = 1.0
        Assert.ThrowsAny(Of Exception)(Function() GeneralHelpers.GetDefaultDouble(ColumnKey))
    End Sub

    <Fact>
    Public Sub TableNamesGetTheRulesPrefix()
        ' A bare name gets the AstorRules prefix, a name that already holds a dot is kept as it
        ' is, and an empty name stays empty.
        Assert.Equal("AstorRules.Bolts", GeneralHelpers.AddAstorRulesDSNToTableName("Bolts"))
        Assert.Equal("Other.Bolts", GeneralHelpers.AddAstorRulesDSNToTableName("Other.Bolts"))
        Assert.Equal("", GeneralHelpers.AddAstorRulesDSNToTableName(""))
    End Sub
End Class

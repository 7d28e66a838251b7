' A plain stand-in for AstSTEELAUTOMATIONLib, the automation library of the CAD host: only the
' members that ASBaseLibrary calls, with a filer, a model object and the picking of AstUI worked
' from what their caller hands in. The enums' members and values are this stand-in's own.
Namespace AstSTEELAUTOMATIONLib

    Public Enum eGUIDimension
        kGUIFixedSize
        kGUIResizable
    End Enum

    Public Enum eClassType
        kBeamClass
        kPlateClass
        kBoltClass
    End Enum

    Public Enum eBeamEnd
        kBeamStart
        kBeamEnd
    End Enum

    Public Enum eUIErrorCodes
        kUINormal
        kUICancel
        kUIError
        kUIInputTruncated
        kUINoResult
        kUIRejected
        kUIKwd
    End Enum

    Public Interface IFiler
        Sub writeItem(ByVal Value As Object, ByVal Name As String)
        Function readItem(ByVal Name As String) As Object
    End Interface

    ''' <summary>
    ''' A filer as the host hands it to a plug-in: it keeps each item under its name.
    ''' </summary>
    Public Class Filer
        Implements IFiler

        Private m_Items As New Dictionary(Of String, Object)

        Public Sub writeItem(ByVal Value As Object, ByVal Name As String) Implements IFiler.writeItem
            m_Items(Name) = Value
        End Sub

        Public Function readItem(ByVal Name As String) As Object Implements IFiler.readItem
            Return m_Items(Name)
        End Function
    End Class

    Public Interface IAstObject
        ReadOnly Property ClassType As eClassType
    End Interface

    ''' <summary>
    ''' A model object of the given class.
    ''' </summary>
    Public Class AstObject
        Implements IAstObject

        Public Sub New(ByVal ClassType As eClassType)
            Me.ClassType = ClassType
        End Sub

        Public ReadOnly Property ClassType As eClassType Implements IAstObject.ClassType
    End Class

    Public Class AstObjectsArr
        Inherits List(Of IAstObject)
    End Class

    ''' <summary>
    ''' The classes a pick accepts.
    ''' </summary>
    Public Class ClassFilter
        Inherits List(Of eClassType)

        Public Sub AppendAcceptedClass(ByVal ClassType As eClassType)
            Add(ClassType)
        End Sub
    End Class

    ''' <summary>
    ''' The host's picking. Its caller stands for the user and queues the clicks to come: the object
    ''' clicked and, for a beam, the end clicked near. Each acquire takes from that queue.
    ''' </summary>
    Public Class AstUI
        Private m_Filter As New ClassFilter
        Private m_Clicks As New Queue(Of (Clicked As IAstObject, NearEnd As eBeamEnd))

        Public Sub QueueClick(ByVal Clicked As IAstObject, Optional ByVal NearEnd As eBeamEnd = eBeamEnd.kBeamStart)
            m_Clicks.Enqueue((Clicked, NearEnd))
        End Sub

        Public Sub ClearClassFilter()
            m_Filter.Clear()
        End Sub

        Public Function GetClassFilter() As ClassFilter
            Return m_Filter
        End Function

        Public Function AcquireSingleObject(ByVal PromptNo As Integer, ByRef ErrCode As eUIErrorCodes) As IAstObject
            Return AcquireBeamWithEnd(PromptNo, ErrCode, Nothing)
        End Function

        ''' <summary>
        ''' Takes the next click: none left cancels, and a class the filter doesn't accept is rejected.
        ''' </summary>
        Public Function AcquireBeamWithEnd(ByVal PromptNo As Integer, ByRef ErrCode As eUIErrorCodes, ByRef BeamEnd As eBeamEnd) As IAstObject
            ErrCode = eUIErrorCodes.kUICancel
            If m_Clicks.Count = 0 Then Return Nothing
            Dim Click = m_Clicks.Dequeue()
            ErrCode = eUIErrorCodes.kUIRejected
            If Not m_Filter.Contains(Click.Clicked.ClassType) Then Return Nothing
            ErrCode = eUIErrorCodes.kUINormal
            BeamEnd = Click.NearEnd
            Return Click.Clicked
        End Function

        ''' <summary>
        ''' Takes every queued click and returns the objects the filter accepts.
        ''' </summary>
        Public Function AcquireMultipleObjects(ByVal PromptNo As Integer, ByRef ErrCode As eUIErrorCodes) As AstObjectsArr
            ErrCode = eUIErrorCodes.kUICancel
            If m_Clicks.Count = 0 Then Return Nothing
            Dim Accepted As New AstObjectsArr
            While m_Clicks.Count > 0
                Dim Clicked As IAstObject = m_Clicks.Dequeue().Clicked
                If m_Filter.Contains(Clicked.ClassType) Then Accepted.Add(Clicked)
            End While
            ErrCode = eUIErrorCodes.kUINoResult
            If Accepted.Count = 0 Then Return Nothing
            ErrCode = eUIErrorCodes.kUINormal
            Return Accepted
        End Function
    End Class

End Namespace

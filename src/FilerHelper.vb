''' <summary>
''' Stores geometry as one comma-separated text item under the given property name. The readers
''' return Nothing when the field count does not match.
''' </summary>
Friend Class FilerHelper

    Friend Shared Function Write3dPoint(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal Point As DSCGEOMCOMLib.Point3d, ByVal PropertyName As String)
        ' Written as "x,y,z", so (1.5, 0, -2) becomes "1.5,0,-2". ToString follows the current
        ' culture. With a comma decimal separator, any fractional value adds fields, and the
        ' reader then returns Nothing.
        pFiler.writeItem(Point.x.ToString & "," & _
                        Point.y.ToString & "," & _
                        Point.z.ToString, _
                        PropertyName)
    End Function

    Friend Shared Function Read3dPoint(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.Point3d
        Read3dPoint = Nothing
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        ' UBound 2 means exactly three fields. A field that is not numeric makes CDbl throw.
        If UBound(strValues) = 2 Then
            Dim Point As New DSCGEOMCOMLib.Point3d
            Point.Create(CDbl(strValues(0)), CDbl(strValues(1)), CDbl(strValues(2)))
            Read3dPoint = Point
        End If
    End Function

    Friend Shared Function Write3dVector(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal Vector As DSCGEOMCOMLib.Vector3d, ByVal PropertyName As String)
        pFiler.writeItem(Vector.x.ToString & "," & _
                        Vector.y.ToString & "," & _
                        Vector.z.ToString, _
                        PropertyName)
    End Function

    Friend Shared Function Read3dVector(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.Vector3d
        Read3dVector = Nothing
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        If UBound(strValues) = 2 Then
            Dim Vector As New DSCGEOMCOMLib.Vector3d
            Vector.Create(CDbl(strValues(0)), CDbl(strValues(1)), CDbl(strValues(2)))
            Read3dVector = Vector
        End If
    End Function

    Friend Shared Function WriteCS3d(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal CS As DSCGEOMCOMLib.CS3d, ByVal PropertyName As String)
        Dim StringToWrite As String
        ' Twelve values in this order: origin, X axis, Y axis, Z axis. ReadCS3d depends on this
        ' order and count.
        StringToWrite = CS.Origin.x.ToString & "," & CS.Origin.y.ToString & "," & CS.Origin.z.ToString & ","
        StringToWrite = StringToWrite & CS.XAxis.x.ToString & "," & CS.XAxis.y.ToString & "," & CS.XAxis.z.ToString & ","
        StringToWrite = StringToWrite & CS.YAxis.x.ToString & "," & CS.YAxis.y.ToString & "," & CS.YAxis.z.ToString & ","
        StringToWrite = StringToWrite & CS.ZAxis.x.ToString & "," & CS.ZAxis.y.ToString & "," & CS.ZAxis.z.ToString
        pFiler.writeItem(StringToWrite, PropertyName)
    End Function

    Friend Shared Function ReadCS3d(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.CS3d
        ReadCS3d = Nothing
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        ' UBound 11 means exactly the twelve fields written by WriteCS3d.
        If UBound(strValues) = 11 Then
            Dim CS As New DSCGEOMCOMLib.CS3d
            CS.Origin.x = CDbl(strValues(0))
            CS.Origin.y = CDbl(strValues(1))
            CS.Origin.z = CDbl(strValues(2))
            CS.XAxis.x = CDbl(strValues(3))
            CS.XAxis.y = CDbl(strValues(4))
            CS.XAxis.z = CDbl(strValues(5))
            CS.YAxis.x = CDbl(strValues(6))
            CS.YAxis.y = CDbl(strValues(7))
            CS.YAxis.z = CDbl(strValues(8))
            CS.ZAxis.x = CDbl(strValues(9))
            CS.ZAxis.y = CDbl(strValues(10))
            CS.ZAxis.z = CDbl(strValues(11))
            ReadCS3d = CS
        End If
    End Function
End Class

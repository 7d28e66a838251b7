''' <summary>
''' Stores geometry as one comma-separated text item under the given property name. The readers
''' return Nothing when the field count does not match.
''' </summary>
Friend Class FilerHelper

    Friend Shared Function Write3dPoint(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal Point As DSCGEOMCOMLib.Point3d, ByVal PropertyName As String)
        ' Written as "x,y,z", so (1.5, 0, -2) becomes "1.5,0,-2". The numbers are written in the
        ' invariant culture, so a comma decimal separator never adds fields.
        pFiler.writeItem(Point.x.ToString(CultureInfo.InvariantCulture) & "," & _
                        Point.y.ToString(CultureInfo.InvariantCulture) & "," & _
                        Point.z.ToString(CultureInfo.InvariantCulture), _
                        PropertyName)
    End Function

    Friend Shared Function Read3dPoint(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.Point3d
        Read3dPoint = Nothing
        ' An empty stored item splits into one field with UBound 0, so the function returns
        ' Nothing; "1,2,3,4" gives UBound 3 and also returns Nothing.
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        ' UBound 2 means exactly three fields. A field that is not numeric makes Double.Parse throw.
        If UBound(strValues) = 2 Then
            Dim Point As New DSCGEOMCOMLib.Point3d
            ' Parsing uses the invariant culture to match the writer, so "1.5" reads as 1.5
            ' whatever the machine's locale.
            Point.Create(Double.Parse(strValues(0), CultureInfo.InvariantCulture), Double.Parse(strValues(1), CultureInfo.InvariantCulture), Double.Parse(strValues(2), CultureInfo.InvariantCulture))
            Read3dPoint = Point
        End If
    End Function

    Friend Shared Function Write3dVector(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal Vector As DSCGEOMCOMLib.Vector3d, ByVal PropertyName As String)
        ' The layout is the same "x,y,z" as Write3dPoint, so the stored text alone does not tell a
        ' vector from a point; only the property name does.
        pFiler.writeItem(Vector.x.ToString(CultureInfo.InvariantCulture) & "," & _
                        Vector.y.ToString(CultureInfo.InvariantCulture) & "," & _
                        Vector.z.ToString(CultureInfo.InvariantCulture), _
                        PropertyName)
    End Function

    Friend Shared Function Read3dVector(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.Vector3d
        Read3dVector = Nothing
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        ' This is the same three-field check as Read3dPoint: "0,0,1" splits into indices 0 to 2
        ' and becomes a vector, while any other count leaves the result Nothing.
        If UBound(strValues) = 2 Then
            Dim Vector As New DSCGEOMCOMLib.Vector3d
            Vector.Create(Double.Parse(strValues(0), CultureInfo.InvariantCulture), Double.Parse(strValues(1), CultureInfo.InvariantCulture), Double.Parse(strValues(2), CultureInfo.InvariantCulture))
            Read3dVector = Vector
        End If
    End Function

    Friend Shared Function WriteCS3d(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal CS As DSCGEOMCOMLib.CS3d, ByVal PropertyName As String)
        ' The text is built in four steps; the first three each end with a comma and the last does
        ' not, which gives eleven commas and twelve fields.
        Dim StringToWrite As String
        ' Twelve values in this order: origin, X axis, Y axis, Z axis. ReadCS3d depends on this
        ' order and count.
        StringToWrite = CS.Origin.x.ToString(CultureInfo.InvariantCulture) & "," & CS.Origin.y.ToString(CultureInfo.InvariantCulture) & "," & CS.Origin.z.ToString(CultureInfo.InvariantCulture) & ","
        StringToWrite = StringToWrite & CS.XAxis.x.ToString(CultureInfo.InvariantCulture) & "," & CS.XAxis.y.ToString(CultureInfo.InvariantCulture) & "," & CS.XAxis.z.ToString(CultureInfo.InvariantCulture) & ","
        StringToWrite = StringToWrite & CS.YAxis.x.ToString(CultureInfo.InvariantCulture) & "," & CS.YAxis.y.ToString(CultureInfo.InvariantCulture) & "," & CS.YAxis.z.ToString(CultureInfo.InvariantCulture) & ","
        StringToWrite = StringToWrite & CS.ZAxis.x.ToString(CultureInfo.InvariantCulture) & "," & CS.ZAxis.y.ToString(CultureInfo.InvariantCulture) & "," & CS.ZAxis.z.ToString(CultureInfo.InvariantCulture)
        ' The whole coordinate system goes out as a single item, so one property name holds all
        ' twelve values.
        pFiler.writeItem(StringToWrite, PropertyName)
    End Function

    Friend Shared Function ReadCS3d(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler, ByVal PropertyName As String) As DSCGEOMCOMLib.CS3d
        ReadCS3d = Nothing
        ' Fields map back in groups of three: indices 0 to 2 are the origin, 3 to 5 the X axis, 6
        ' to 8 the Y axis and 9 to 11 the Z axis.
        Dim strValues As String() = CStr(pFiler.readItem(PropertyName)).Split(","c)
        ' UBound 11 means exactly the twelve fields written by WriteCS3d.
        If UBound(strValues) = 11 Then
            Dim CS As New DSCGEOMCOMLib.CS3d
            CS.Origin.x = Double.Parse(strValues(0), CultureInfo.InvariantCulture)
            CS.Origin.y = Double.Parse(strValues(1), CultureInfo.InvariantCulture)
            CS.Origin.z = Double.Parse(strValues(2), CultureInfo.InvariantCulture)
            CS.XAxis.x = Double.Parse(strValues(3), CultureInfo.InvariantCulture)
            CS.XAxis.y = Double.Parse(strValues(4), CultureInfo.InvariantCulture)
            CS.XAxis.z = Double.Parse(strValues(5), CultureInfo.InvariantCulture)
            CS.YAxis.x = Double.Parse(strValues(6), CultureInfo.InvariantCulture)
            CS.YAxis.y = Double.Parse(strValues(7), CultureInfo.InvariantCulture)
            CS.YAxis.z = Double.Parse(strValues(8), CultureInfo.InvariantCulture)
            CS.ZAxis.x = Double.Parse(strValues(9), CultureInfo.InvariantCulture)
            CS.ZAxis.y = Double.Parse(strValues(10), CultureInfo.InvariantCulture)
            CS.ZAxis.z = Double.Parse(strValues(11), CultureInfo.InvariantCulture)
            ' This line is reached only after all twelve parses succeed; a failure in any field
            ' throws first, so a partly filled coordinate system is never returned.
            ReadCS3d = CS
        End If
    End Function
End Class

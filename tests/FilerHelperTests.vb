Imports System.Globalization
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib

Public Class FilerHelperTests

    <Fact>
    Public Sub GeometryRoundTripsAsOneCommaSeparatedItemUnderACommaDecimalCulture()
        ' CurrentCulture is shared, so it is put back in Finally; a failing assert must not leave
        ' later tests running under fr-FR.
        Dim Culture = CultureInfo.CurrentCulture
        ' fr-FR writes decimals with a comma. The expected item "1.5,0,-2" shows the values are
        ' written independently of culture, or 1.5 would break the comma split.
        CultureInfo.CurrentCulture = New CultureInfo("fr-FR")
        Try
            Dim Store As New Filer
            Dim Point As New Point3d
            Point.Create(1.5, 0, -2)
            FilerHelper.Write3dPoint(Store, Point, "Point")
            Assert.Equal("1.5,0,-2", Store.readItem("Point"))
            Dim ReadPoint = FilerHelper.Read3dPoint(Store, "Point")
            Assert.Equal({1.5, 0, -2}, {ReadPoint.x, ReadPoint.y, ReadPoint.z})

            Dim Vector As New Vector3d
            Vector.Create(0.25, -1, 3)
            FilerHelper.Write3dVector(Store, Vector, "Vector")
            Dim ReadVector = FilerHelper.Read3dVector(Store, "Vector")
            Assert.Equal({0.25, -1, 3}, {ReadVector.x, ReadVector.y, ReadVector.z})

            Dim CS As New CS3d
            CS.Origin.Create(1, 2, 3)
            CS.XAxis.Create(4, 5, 6)
            CS.YAxis.Create(7, 8, 9)
            CS.ZAxis.Create(10, 11, 12.5)
            FilerHelper.WriteCS3d(Store, CS, "CS")
            ' All four parts go into one item, three values each: origin first, then the X, Y and
            ' Z axes.
            Assert.Equal("1,2,3,4,5,6,7,8,9,10,11,12.5", Store.readItem("CS"))
            Dim ReadCS = FilerHelper.ReadCS3d(Store, "CS")
            Assert.Equal({1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12.5}, {ReadCS.Origin.x, ReadCS.Origin.y, ReadCS.Origin.z, ReadCS.XAxis.x, ReadCS.XAxis.y, ReadCS.XAxis.z, ReadCS.YAxis.x, ReadCS.YAxis.y, ReadCS.YAxis.z, ReadCS.ZAxis.x, ReadCS.ZAxis.y, ReadCS.ZAxis.z})
        Finally
            CultureInfo.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub AWrongFieldCountReadsAsNothing()
        Dim Store As New Filer
        ' Two fields and four fields both read as Nothing, where a point or vector takes three and
        ' a coordinate system the twelve written above.
        Store.writeItem("1,2", "Short")
        Store.writeItem("1,2,3,4", "Long")
        Assert.Null(FilerHelper.Read3dPoint(Store, "Short"))
        Assert.Null(FilerHelper.Read3dVector(Store, "Long"))
        Assert.Null(FilerHelper.ReadCS3d(Store, "Long"))
    End Sub
End Class

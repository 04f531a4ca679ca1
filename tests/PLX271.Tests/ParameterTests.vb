''' <summary>Settings lines of Einstellungen\Parameter_20.txt as P44 reads them through P45.</summary>
<Collection("Programm")>
Public Class ParameterTests

    <Fact>
    Public Sub P45_SplitsNameValueAndComment()
        Dim Name As String = "", Wert As String = ""
        PlanEx_Main.P45_ParmSeparieren("ZoomStufe=2  Zoomstufe 0..3", Name, Wert)
        Assert.Equal("ZoomStufe", Name)
        Assert.Equal("2", Wert)
        ' a key without a value gives an empty value
        PlanEx_Main.P45_ParmSeparieren("Radius=", Name, Wert)
        Assert.Equal("Radius", Name)
        Assert.Equal("", Wert)
    End Sub

End Class

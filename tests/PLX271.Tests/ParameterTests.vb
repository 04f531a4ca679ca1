''' <summary>Settings lines of Einstellungen\Parameter_20.txt as P44 reads them through P45.</summary>
<Collection("Programm")>
Public Class ParameterTests

    <Fact>
    Public Sub P45_SplitsNameValueAndComment()
        Dim Name As String = "", Wert As String = ""
        PlanEx_Main.P45_ParmSeparieren("ZoomStufe=2  Zoomstufe 0..3", Name, Wert)
        Assert.Equal("ZoomStufe", Name)
        Assert.Equal("2", Wert)
    End Sub

End Class

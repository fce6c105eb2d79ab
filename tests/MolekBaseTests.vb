Public Class MolekBaseTests
    Inherits Pomoc

    Public Sub New()
        MyBase.New(Function() New MolekBase.Form1())
    End Sub

    <Fact>
    Public Sub Zagon_napolni_sezname_in_Refresh_nalozi_filtrirane_vrstice()
        Assert.Equal({"POP1", "POP2", "POP3"}, Seznam("list_populacija"))
        Assert.Equal({"HR", "SI"}, Seznam("list_Country"))
        Assert.Equal({"Quercus robur"}, Seznam("list_vrsta"))
        Assert.Equal({"2015", "2016", "2017"}, Seznam("list_leto"))
        Izberi("list_Country", "SI")
        Klikni("Button12", "Button1")
        Assert.Equal({"M01", "M02", "M05", "M06"}, Vrstice())
    End Sub
End Class

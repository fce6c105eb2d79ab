Public Class RalderenTests
    Inherits Pomoc

    Public Sub New()
        MyBase.New(Function() New Ralderen.Form1())
    End Sub

    <Fact>
    Public Sub Zagon_napolni_sezname_in_Osvezi_nalozi_filtrirane_vrstice()
        Assert.Equal({"BRE1", "JES1", "JES2"}, Seznam("list_populacija"))
        Assert.Equal({"HR", "SI"}, Seznam("list_drzava"))
        Assert.Equal({"Fraxinus angustifolia", "Ulmus laevis"}, Seznam("list_vrsta"))
        Assert.Equal({"2008", "2009", "2010"}, Seznam("list_leto"))
        Izberi("list_drzava", "HR")
        Klikni("Button12", "Button1")
        Assert.Equal({"R03", "R04"}, Vrstice())
    End Sub
End Class

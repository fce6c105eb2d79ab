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

    <Fact>
    Public Sub Filter_z_oklepaji_IN_ALI_in_samo_aktivnimi()
        Izberi("list_populacija", "JES1")
        Izberi("list_drzava", "HR")
        Izberi("list_vrsta", "Fraxinus angustifolia")
        Izberi("list_leto", "2010")
        Klikni("Button22", "Button11", "Button25", "Button12", "Button23", "Button24", "Button13", "Button24", "Button14")
        Assert.Equal({" ( ", " populacija ='JES1' ", " or ", " drzava ='HR' ", " ) ", " and ", " drevesna_vrsta ='Fraxinus angustifolia' "}, Odstrani(8, 7))
        Oznaci("CheckBox1")
        Klikni("Button1")
        Assert.Equal({"R01", "R02", "R03"}, Vrstice())
        Skrij_in_pokazi_filtre()
    End Sub

    ' "samo aktivne" holds for every ALI alternative, not only the last one.
    <Fact>
    Public Sub Samo_aktivne_veljajo_za_vsak_ALI()
        Izberi("list_drzava", "HR")
        Izberi("list_populacija", "JES1")
        Klikni("Button12", "Button25", "Button11")
        Oznaci("CheckBox1")
        Klikni("Button1")
        Assert.Equal({"R01", "R02", "R03"}, Vrstice())
    End Sub

    ' The header names all 11 loci that each row holds.
    <Fact>
    Public Sub Structure_izvoz()
        Klikni("Button1", "Button2")
        Assert.Equal(Pricakovano("ralderen_structure"), Besedilo("izvoz"))
    End Sub

    ' Ulmus laevis has 5 locus names, so each row holds 5 loci.
    <Fact>
    Public Sub SpaGeDi_izvoz_pod_filtrom()
        Izberi("list_vrsta", "Ulmus laevis")
        Klikni("Button13", "Button1", "Button3")
        Assert.Equal(Pricakovano("ralderen_spagedi"), Besedilo("izvoz"))
        ' With a decimal comma the coordinates are cut to whole numbers just the same.
        V_kulturi("sl-SI", Sub() Klikni("Button3"))
        Assert.Equal(Pricakovano("ralderen_spagedi"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub Baps_izvoz_samo_aktivnih()
        Oznaci("CheckBox1")
        Klikni("Button1", "Button4")
        Assert.Equal(Pricakovano("ralderen_baps"), Besedilo("izvoz"))
    End Sub

    ' Ranks count only the alleles of the filtered rows, and a 0 beside a present allele (R02's
    ' second locus) is no allele.
    <Fact>
    Public Sub Genpop_izvoz_pod_filtrom()
        Izberi("list_vrsta", "Fraxinus angustifolia")
        Klikni("Button13", "Button1", "Button5")
        Assert.Equal(Pricakovano("ralderen_genpop"), Besedilo("izvoz"))
    End Sub

    ' The first line counts the 2 filtered populations, not the table's 3.
    <Fact>
    Public Sub Fstat_izvoz_pod_filtrom()
        Izberi("list_vrsta", "Fraxinus angustifolia")
        Klikni("Button13", "Button1", "Button6")
        Assert.Equal(Pricakovano("ralderen_fstat"), Besedilo("izvoz"))
    End Sub

    ' An empty allele cell is written as each export's missing value, like a 0.
    <Fact>
    Public Sub Prazen_alel_je_manjkajoc()
        Izvedi("UPDATE PODATKI SET lokus1_2 = NULL WHERE ID_osebka = 'R01'")
        Klikni("Button1", "Button2")
        Assert.Contains("R01             1       108     -9      114", Besedilo("izvoz"))
        Klikni("Button4")
        Assert.Contains(vbCrLf & "-9      108     ", Besedilo("izvoz"))
        Klikni("Button5")
        Assert.Contains("JES1 ,  0000 ", Besedilo("izvoz"))
        Klikni("Button7")
        Assert.Contains(Space(18) & "?     108", Besedilo("izvoz"))
    End Sub

    ' NbSamples counts the 3 sample blocks.
    <Fact>
    Public Sub Arlequin_izvoz()
        Klikni("Button1", "Button7")
        Assert.Equal(Pricakovano("ralderen_arlequin"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub Convert_izvoz()
        Klikni("Button1", "Button15")
        Assert.Equal(Pricakovano("ralderen_convert"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub P_izprazni_izvoz()
        Klikni("Button1", "Button7", "Button8")
        Assert.Equal("", Besedilo("izvoz"))
    End Sub

    ' O selects the whole text and leaves it as it is.
    <Fact>
    Public Sub O_oznaci_vse_besedilo()
        Klikni("Button1", "Button7", "Button9")
        Assert.Equal(Pricakovano("ralderen_arlequin"), DirectCast(Kontrola("izvoz"), TextBox).SelectedText)
        Assert.Equal(Pricakovano("ralderen_arlequin"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub V_mem_kopira_v_odlozisce()
        Klikni("Button1", "Button7", "Button16")
        Assert.Equal(Pricakovano("ralderen_arlequin"), Clipboard.GetText())
    End Sub
End Class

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
        ' Ordered by population and sample, whatever the order in the table.
        Assert.Equal({"M01", "M02", "M05", "M06"}, Vrstice())
    End Sub

    <Fact>
    Public Sub Jezik_preklopi_vse_napise_in_nazaj()
        Dim imena = {"Button1", "Button10", "Button8", "Button11", "Button12", "Button13", "Button14", "Button24", "Button25", "Button16", "Button17", "Button18", "GroupBox1", "CheckBox1", "Button9", "Label18", "Label1", "Label2", "Label3"}
        Dim slovensko = {"Osveži", "Pokaži Filtre", "Počisti", "Dodaj filter", "Dodaj filter", "Dodaj filter", "Dodaj filter", "IN", "ALI", "V odložišče", "V odložišče", "V odložišče", "Filtri", "samo aktivni vzorci", "English", "Populacija", "Država", "Vrsta", "Leto"}
        Dim angleško = {"Refresh", "Show Filters", "Clear", "Add filter", "Add filter", "Add filter", "Add filter", "AND", "OR", "To clipboard", "To clipboard", "To clipboard", "Filters", "only active samples", "Slovensko", "Population", "Country", "Species", "Year"}
        Assert.Equal(slovensko, imena.Select(AddressOf Besedilo))
        Klikni("Button9")
        Assert.Equal(angleško, imena.Select(AddressOf Besedilo))
        Klikni("Button9")
        Assert.Equal(slovensko, imena.Select(AddressOf Besedilo))
    End Sub

    <Fact>
    Public Sub Filter_z_oklepaji_AND_OR_in_samo_aktivnimi()
        Izberi("list_populacija", "POP1")
        Izberi("list_Country", "HR")
        Izberi("list_leto", "2016")
        Klikni("Button22", "Button11", "Button25", "Button12", "Button23", "Button24", "Button13", "Button24", "Button14")
        Assert.Equal({" ( ", " Population_Code ='POP1' ", " or ", " Country ='HR' ", " ) ", " and ", " Species ='Quercus robur' "}, Odstrani(8, 7))
        Oznaci("CheckBox1")
        Klikni("Button1")
        Assert.Equal({"M01", "M02", "M03"}, Vrstice())
        Skrij_in_pokazi_filtre()
    End Sub

    ' "only active samples" holds for every OR alternative, not only the last one.
    <Fact>
    Public Sub Samo_aktivni_veljajo_za_vsak_OR()
        Izberi("list_Country", "HR")
        Izberi("list_populacija", "POP1")
        Klikni("Button12", "Button25", "Button11")
        Oznaci("CheckBox1")
        Klikni("Button1")
        Assert.Equal({"M01", "M02", "M03"}, Vrstice())
    End Sub

    ' With an empty grid Structure asks for a refresh, in the chosen language, and exports nothing.
    <Fact>
    Public Sub Structure_brez_osvezitve_pokaze_sporocilo()
        Klikni("Button2", "Button9", "Button2")
        Assert.Equal({"Potrebno je osvežiti izbiro!", "Click refresh to populate data from database!"}, Sporocila)
        Assert.Equal("", Besedilo("izvoz"))
    End Sub

    ' Every row holds all 25 loci that the header names.
    <Fact>
    Public Sub Structure_izvoz()
        Klikni("Button1", "Button2")
        Assert.Equal(Pricakovano("molekbase_structure"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub SpaGeDi_izvoz_samo_aktivnih()
        Oznaci("CheckBox1")
        Klikni("Button1", "Button3")
        Assert.Equal(Pricakovano("molekbase_spagedi"), Besedilo("izvoz"))
        ' With a decimal comma X is cut to a whole number as Y is.
        V_kulturi("sl-SI", Sub() Klikni("Button3"))
        Assert.Equal(Pricakovano("molekbase_spagedi"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub Baps_izvoz_v_tri_zavihke()
        Klikni("Button1", "Button4")
        Assert.Equal(Pricakovano("molekbase_baps"), Besedilo("izvoz"))
        Assert.Equal(Pricakovano("molekbase_baps1"), Besedilo("izvoz1"))
        Assert.Equal(Pricakovano("molekbase_baps2"), Besedilo("izvoz2"))
    End Sub

    ' A 0 beside a present allele (M02's second locus) is no allele in the ranks.
    <Fact>
    Public Sub Genepop_izvoz_pod_filtrom()
        Izberi("list_Country", "SI")
        Klikni("Button12", "Button1", "Button5")
        Assert.Equal(Pricakovano("molekbase_genepop"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub Convert_izvoz()
        Klikni("Button1", "Button15")
        Assert.Equal(Pricakovano("molekbase_convert"), Besedilo("izvoz"))
    End Sub

    ' Fstat's button is hidden; its handler ranks the alleles of locus1_1 … under the filter, where
    ' M02's 0 is no allele, and counts the filtered populations.
    <Fact>
    Public Sub Fstat_izvoz_pod_filtrom()
        Izberi("list_Country", "SI")
        Klikni("Button12", "Button1")
        Sprozi("Button6", "OnClick")
        Assert.Empty(Sporocila)
        Assert.Equal(Pricakovano("molekbase_fstat"), Besedilo("izvoz"))
    End Sub

    ' An empty allele cell is written as each export's missing value, like a 0.
    <Fact>
    Public Sub Prazen_alel_je_manjkajoc()
        Izvedi("UPDATE Molecular_Data SET locus1_2 = NULL WHERE Sample_Id = 'M01'")
        Klikni("Button1", "Button2")
        Assert.Contains("M01             1       106     -9      116", Besedilo("izvoz"))
        Klikni("Button4")
        Assert.Contains(vbCrLf & "-9      108     ", Besedilo("izvoz"))
        Klikni("Button5")
        Assert.Contains("POP1 ,  0000 ", Besedilo("izvoz"))
        Sprozi("Button7", "OnClick")
        Assert.Contains(Space(18) & "?     108", Besedilo("izvoz"))
    End Sub

    ' NbSamples counts the 3 sample blocks.
    <Fact>
    Public Sub Arlequin_izvoz()
        Klikni("Button1")
        Sprozi("Button7", "OnClick")
        Assert.Equal(Pricakovano("molekbase_arlequin"), Besedilo("izvoz"))
    End Sub

    <Fact>
    Public Sub Clear_izprazni_izvoz()
        Klikni("Button1", "Button15", "Button8")
        Assert.Equal("", Besedilo("izvoz"))
    End Sub

    ' Each tab's button copies that tab's text, once the user has opened the tab.
    <Fact>
    Public Sub V_odlozisce_z_vsakega_zavihka()
        Klikni("Button1", "Button4")
        For Each zavihek In {0, 1, 2}
            DirectCast(Kontrola("TabControl1"), TabControl).SelectedIndex = zavihek
            Klikni({"Button16", "Button17", "Button18"}(zavihek))
            Assert.Equal(Pricakovano({"molekbase_baps", "molekbase_baps1", "molekbase_baps2"}(zavihek)), Clipboard.GetText())
        Next
    End Sub
End Class

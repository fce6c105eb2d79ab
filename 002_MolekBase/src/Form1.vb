' Windows Forms front end that reads the Molecular_Data table into a grid and captions the form in
' Slovenian or English. On load it runs the shared setup in funkcije, fixes where the locus
' columns start, and fills four combo boxes with the distinct populations, countries, species and
' sampling years. Every query goes through funkcije.podatki, whose result carries a table named
' TABELA. The refresh button builds one SELECT, adding whatever condition ustvari_pogoj returns,
' and then resizes the grid columns. The izbrani_jezik field is shared state: jezik sets the
' captions from it, and kontrola picks its message language from it.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents filter As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents list_kriteriji As System.Windows.Forms.ListBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents list_populacija As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents list_leto As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents list_vrsta As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents list_Country As System.Windows.Forms.ComboBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents izvoz As System.Windows.Forms.TextBox
    Friend WithEvents izvoz1 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents izvoz2 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button

    ''' <summary>
    ''' Holds the current language code; "SL" means Slovenian and any other value is treated as
    ''' English by jezik and kontrola.
    ''' </summary>
    Dim izbrani_jezik As String
    ''' <summary>
    ''' Index of the first locus column in the grid; sirina_tabela counts its 50 narrow columns from
    ''' here.
    ''' </summary>
    Dim zac_podatka_1 As Integer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sql As String

        ' The query starts unfiltered, so an empty condition from ustvari_pogoj returns every row.
        sql = "SELECT   * FROM Molecular_Data"

        'dodam še pogoje iz filtra
        If ustvari_pogoj() = "" Then
        Else
            ' With a condition C the text becomes "SELECT * FROM Molecular_Data WHERE C order by
            ' ...". ustvari_pogoj is called a second time here, so both calls must return the same
            ' text.
            sql = sql & " WHERE " & ustvari_pogoj()
        End If

        sql = sql & " order by Population_Code asc, Sample_Id asc"

        tabela.DataSource = funkcije.podatki(sql)
        ' Binds the grid to the TABELA table inside the returned result, the same name the combo
        ' boxes read.
        tabela.DataMember = "TABELA"
        tabela.Refresh()

        ' Widths are set after binding because the grid only gets its columns from the data
        ' source.
        sirina_tabela()

    End Sub

    ''' <summary>
    ''' The grid must have at least zac_podatka_1 + 50 columns, which is 58 with the load-time value
    ''' of 8, or the Columns indexer throws. The first eight columns get fixed widths tuned to the
    ''' descriptive fields.
    ''' </summary>
    Sub sirina_tabela()
        'nastavi širino stolpcev
        tabela.Columns(0).Width = 80
        tabela.Columns(1).Width = 30
        tabela.Columns(2).Width = 30
        tabela.Columns(3).Width = 120
        tabela.Columns(4).Width = 50
        tabela.Columns(5).Width = 50
        tabela.Columns(6).Width = 50
        tabela.Columns(7).Width = 50
        ' For j = 0 to 49 with zac_podatka_1 = 8, this covers columns 8 to 57. They are narrow and
        ' right-aligned so the locus values line up.
        For j = 0 To 49
            tabela.Columns(zac_podatka_1 + j).Width = 34
            tabela.Columns(zac_podatka_1 + j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
        Next

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before any query on this form, so the combo lists below are loaded only after the
        ' shared setup.
        funkcije.osnovne_nastavitve()
        ' Molecular_Data holds 8 descriptive columns, so locus1_1 is column 8 and locus1_2 column 9.
        zac_podatka_1 = 8
        zac_podatka_2 = 9
        osn_sifranti()
        'da vem, v katerem jeziku sem
        izbrani_jezik = "SL"
        jezik(izbrani_jezik)
    End Sub
    ''' <summary>
    ''' Sets every caption from the language code. Only the exact string "SL" gives Slovenian;
    ''' anything else falls to English, and the language button always shows the other language's
    ''' name.
    ''' </summary>
    Sub jezik(ByVal jezik As String)
        If jezik = "SL" Then
            Button1.Text = "Osveži"
            Button10.Text = "Pokaži Filtre"
            Button8.Text = "Počisti"
            Button11.Text = "Dodaj filter"
            Button12.Text = "Dodaj filter"
            Button13.Text = "Dodaj filter"
            Button14.Text = "Dodaj filter"
            Button24.Text = "IN"
            Button25.Text = "ALI"
            Button16.Text = "V odložišče"
            Button17.Text = "V odložišče"
            Button18.Text = "V odložišče"
            GroupBox1.Text = "Filtri"
            CheckBox1.Text = "samo aktivni vzorci"
            Button9.Text = "English"
            Label18.Text = "Populacija"
            Label1.Text = "Država"
            Label2.Text = "Vrsta"
            Label3.Text = "Leto"
        Else
            Button1.Text = "Refresh"
            Button10.Text = "Show Filters"
            Button11.Text = "Add filter"
            Button12.Text = "Add filter"
            Button13.Text = "Add filter"
            Button14.Text = "Add filter"
            Button24.Text = "AND"
            Button25.Text = "OR"
            Button8.Text = "Clear"
            Button16.Text = "To clipboard"
            Button17.Text = "To clipboard"
            Button18.Text = "To clipboard"
            GroupBox1.Text = "Filters"
            CheckBox1.Text = "only active samples"
            Button9.Text = "Slovensko"
            Label18.Text = "Population"
            Label1.Text = "Country"
            Label2.Text = "Species"
            Label3.Text = "Year"
        End If
    End Sub
    ''' <summary>
    ''' Each list query names its column naziv, so all combo boxes share the same DisplayMember and
    ''' ValueMember.
    ''' </summary>
    Sub osn_sifranti()

        'dodal še kratico, ker 391 primerov molekularnih analiz nima v šifrantu nobene šifre (šifrant proge)
        Dim sql_proge As String
        sql_proge = "SELECT distinct  Population_Code as naziv FROM Molecular_Data order by Population_Code"
        list_populacija.DataSource = funkcije.podatki(sql_proge).Tables("TABELA")
        list_populacija.DisplayMember = "naziv"
        list_populacija.ValueMember = "naziv"
        ' Selecting index 0 needs at least one distinct value. An empty Molecular_Data table makes
        ' this assignment throw.
        list_populacija.SelectedIndex = 0
        list_populacija.Refresh()

        sql_proge = "SELECT distinct Country as naziv FROM Molecular_Data order by Country"
        list_Country.DataSource = funkcije.podatki(sql_proge).Tables("TABELA")
        list_Country.DisplayMember = "naziv"
        list_Country.ValueMember = "naziv"
        list_Country.SelectedIndex = 0
        list_Country.Refresh()

        sql_proge = "SELECT distinct  Population_Code as naziv FROM Molecular_Data order by Population_Code"
        list_populacija.DataSource = funkcije.podatki(sql_proge).Tables("TABELA")
        list_populacija.DisplayMember = "naziv"
        list_populacija.ValueMember = "naziv"
        list_populacija.SelectedIndex = 0
        list_populacija.Refresh()


        sql_proge = "SELECT distinct Species as naziv FROM Molecular_Data order by Species"
        list_vrsta.DataSource = funkcije.podatki(sql_proge).Tables("TABELA")
        list_vrsta.DisplayMember = "naziv"
        list_vrsta.ValueMember = "naziv"
        list_vrsta.SelectedIndex = 0
        list_vrsta.Refresh()

        ' Years sort by the column's own type, so numeric years sort numerically here.
        sql_proge = "SELECT distinct sampling_year as naziv FROM Molecular_Data order by sampling_year"
        list_leto.DataSource = funkcije.podatki(sql_proge).Tables("TABELA")
        list_leto.DisplayMember = "naziv"
        list_leto.ValueMember = "naziv"
        list_leto.SelectedIndex = 0
        list_leto.Refresh()


    End Sub

    ''' <summary>
    ''' Returns 1 and shows a message in the current language when the grid has no rows, which is
    ''' also the state before the first refresh. Otherwise it returns 0.
    ''' </summary>
    Function kontrola() As Integer
        kontrola = 0
        If tabela.RowCount = 0 Then
            kontrola = 1
            If izbrani_jezik = "SL" Then
                MsgBox("Potrebno je osvežiti izbiro!")
            Else
                MsgBox("Click refresh to populate data from database!")
            End If
        End If
    End Function

End Class

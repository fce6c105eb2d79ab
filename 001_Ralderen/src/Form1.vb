''' <summary>
''' Lets the user filter rows of PODATKI, shows them in the grid tabela, and turns the shown rows
''' into fixed-width text exports in the box izvoz. Filter conditions are built as SQL fragments in
''' list_kriteriji by the criterion buttons and joined by ustvari_pogoj. Button1 uses that condition
''' to load the grid, and the exports reuse it to count populations or rank alleles. Every export
''' walks the grid rows, so Button1 must run first: column 0 is the individual, column 1 the
''' population, column 3 the key for LOKUS, and columns 7 + 2d and 8 + 2d the two alleles of locus d
''' + 1. Locus names come from LOKUS for the key in the first grid row, and the exports write into
''' izvoz, which Button8 clears, Button9 selects and Button16 copies.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Loads the grid from PODATKI, adds a WHERE clause only when ustvari_pogoj gives a non-empty
    ''' condition, and then applies the fixed column widths. The exports read columns by position,
    ''' so they depend on the column order this SELECT * returns.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim stavek = "SELECT   * FROM PODATKI"
        ' ustvari_pogoj rebuilds its text from the list on every call, so the two calls here give
        ' the same condition as long as the list does not change between them.
        If ustvari_pogoj() = "" Then
        Else
            stavek = stavek & " WHERE " & ustvari_pogoj()
        End If
        ' The whole result of podatki is bound and DataMember picks its "TABELA" table, the table
        ' name every other query in this form reads.
        tabela.DataSource = funkcije.podatki(stavek)
        tabela.DataMember = "TABELA"
        tabela.Refresh()
        ' Widths are set after binding because the grid creates its columns from the bound table.
        sirina_tabela()
    End Sub

    ''' <summary>
    ''' Sets column widths by position. Columns 0 to 6 get their own widths, and the 22 columns 7 to
    ''' 28, two per locus for 11 loci, get width 34 and right alignment. The bound result needs at
    ''' least 29 columns for these indexes to exist.
    ''' </summary>
    Public Sub sirina_tabela()
        tabela.Columns(0).Width = 80
        tabela.Columns(1).Width = 30
        tabela.Columns(2).Width = 30
        tabela.Columns(3).Width = 120

        tabela.Columns(4).Width = 50
        tabela.Columns(5).Width = 50
        tabela.Columns(6).Width = 50
        ' Example: i = 0 styles column 7, the first allele of locus 1, and i = 21 styles column
        ' 28, the second allele of locus 11.
        For i = 0 To 21
            tabela.Columns(7 + i).Width = 34
            tabela.Columns(7 + i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
        Next i


    End Sub

    ''' <summary>
    ''' Runs the shared setup in funkcije before any query, then fills the pick lists that the
    ''' criterion buttons read.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        funkcije.osnovne_nastavitve()
        osn_sifranti()

    End Sub

    ''' <summary>
    ''' Fills each pick list with the sorted distinct values of one PODATKI column. Each column is
    ''' aliased to naziv so every list can use the same DisplayMember and ValueMember. The selected
    ''' value is what Button11 to Button14 put into a condition.
    ''' </summary>
    Public Sub osn_sifranti()
        Dim stavek As String
        stavek = "SELECT distinct  populacija as naziv FROM PODATKI order by populacija"
        list_populacija.DataSource = funkcije.podatki(stavek).Tables("TABELA")
        list_populacija.DisplayMember = "naziv"
        list_populacija.ValueMember = "naziv"
        ' Selecting index 0 needs at least one distinct value in the table, because an empty list
        ' has no item 0.
        list_populacija.SelectedIndex = 0
        list_populacija.Refresh()

        stavek = "SELECT distinct drzava as naziv FROM PODATKI order by drzava"
        list_drzava.DataSource = funkcije.podatki(stavek).Tables("TABELA")
        list_drzava.DisplayMember = "naziv"
        list_drzava.ValueMember = "naziv"
        list_drzava.SelectedIndex = 0
        list_drzava.Refresh()


        stavek = "SELECT distinct  populacija as naziv FROM PODATKI order by populacija"
        list_populacija.DataSource = funkcije.podatki(stavek).Tables("TABELA")
        list_populacija.DisplayMember = "naziv"
        list_populacija.ValueMember = "naziv"
        list_populacija.SelectedIndex = 0
        list_populacija.Refresh()

        stavek = "SELECT distinct drevesna_vrsta as naziv FROM PODATKI order by drevesna_vrsta "
        list_vrsta.DataSource = funkcije.podatki(stavek).Tables("TABELA")
        list_vrsta.DisplayMember = "naziv"
        list_vrsta.ValueMember = "naziv"
        list_vrsta.SelectedIndex = 0
        list_vrsta.Refresh()

        ' Button14 later passes the chosen year through Val, so unlike the other lists it enters
        ' the condition as an unquoted number.
        stavek = "SELECT distinct leto_vzorcenja as naziv FROM PODATKI order by leto_vzorcenja  "
        list_leto.DataSource = funkcije.podatki(stavek).Tables("TABELA")
        list_leto.DisplayMember = "naziv"
        list_leto.ValueMember = "naziv"
        list_leto.SelectedIndex = 0
        list_leto.Refresh()

    End Sub

    ''' <summary>
    ''' Writes a fixed-width table with a header row of 11 locus names, then one row per individual
    ''' holding its id, its population's st_pop number and two 8-wide allele fields for each of the
    ''' 11 loci. All 11 loci are written whether or not LOKUS names them.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ukaz As String
        Dim d As Integer
        izvoz.Text = ""

        ' The 24 leading spaces cover the 16-wide id field and the 8-wide population field of the
        ' data rows, so each locus name starts above its first allele.
        izvoz.Text = izvoz.Text & Space(24)
        ' The species key comes from column 3 of the first grid row, so one header serves all
        ' shown rows. niz_sql doubles any quote before the key is placed inside the literal.
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus1 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        ' Each name is padded to 16, the width of its two 8-wide allele columns; a longer name gets
        ' one space after it.
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus2 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus3 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus4 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus5 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))

        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus6 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus7 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus8 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus9 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus10 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus11 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text & ukaz & Space(Math.Max(1, 16 - ukaz.Length))


        izvoz.Text = izvoz.Text & ControlChars.NewLine
        Dim popus As String
        ' The loop ends at RowCount - 2 and so leaves out the last grid row, which is the empty
        ' new-row line when the grid allows adding rows.
        For i = 0 To tabela.RowCount - 2
            popus = ""


            popus = popus & tabela.Rows(i).Cells(0).Value
            ' Ids follow the same rule as the locus names: they are padded to 16, and a longer id
            ' gets one space.
            popus = popus & Space(Math.Max(1, 16 - tabela.Rows(i).Cells(0).Value.ToString.Length))

            ' The population code in column 1 is looked up in POPULACIJA, and its st_pop number is
            ' written instead of the code.
            ukaz = funkcije.izvedi_ukazS("SELECT st_pop FROM POPULACIJA WHERE  ID_populacije = '" & niz_sql(tabela.Rows(i).Cells(1).Value) & "'")
            popus = popus & ukaz
            popus = popus & Space(8 - ukaz.Length)
            ' Locus d + 1 lives in columns 7 + 2d and 8 + 2d, so d = 0 reads columns 7 and 8 and d
            ' = 10 reads columns 27 and 28. Each allele is checked for a missing value on its own.
            For d = 0 To 10
                ' A stored allele of "0" or an empty cell means missing. It is written as "-9" plus 6
                ' spaces to keep the 8-character field.
                If tabela.Rows(i).Cells(7 + 2 * d).Value.ToString = "0" Or tabela.Rows(i).Cells(7 + 2 * d).Value.ToString = "" Then
                    popus = popus & "-9" & Space(6)
                Else
                    popus = popus & tabela.Rows(i).Cells(7 + 2 * d).Value
                    popus = popus & Space(8 - tabela.Rows(i).Cells(7 + 2 * d).Value.ToString.Length)
                End If
                If tabela.Rows(i).Cells(8 + 2 * d).Value.ToString = "0" Or tabela.Rows(i).Cells(8 + 2 * d).Value.ToString = "" Then
                    popus = popus & "-9" & Space(6)
                Else
                    popus = popus & tabela.Rows(i).Cells(8 + 2 * d).Value
                    popus = popus & Space(8 - tabela.Rows(i).Cells(8 + 2 * d).Value.ToString.Length)
                End If
            Next d
            ' Each row is appended once it is complete, so the table follows the grid's row order.
            izvoz.Text = izvoz.Text & popus & ControlChars.NewLine
        Next i

    End Sub

    ''' <summary>
    ''' Writes a coordinate-based export. It has a line of six 8-wide numbers, a line "0", a title
    ''' line with the named loci, one line per individual (id, population, whole-number X and Y, one
    ''' field per locus), and then END. The numbers line is built in vrstica and put in front at the
    ''' end, because the locus count is known only after the names are read.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'SPaGeDi
        Dim indiv As Integer
        Dim noParam As Integer
        Dim row As String
        izvoz.Text = ""
        Dim vrstica As String
        vrstica = ""
        ' row is a String, so the grid count is turned into text before its length sets the
        ' padding. Example: RowCount 58 gives "57" plus 6 spaces.
        row = tabela.RowCount - 1
        vrstica = vrstica & row & Space(8 - row.Length)
        Dim dodatekW As Object
        dodatekW = ""

        Dim dodatek As Object
        dodatek = ""


        ' dodatekW starts a WHERE clause for a query with no condition of its own. dodatek is the
        ' same condition in a form that can follow an existing WHERE.
        If ustvari_pogoj() = "" Then
        Else
            dodatekW = " WHERE " & ustvari_pogoj()
            dodatek = " and ( " & ustvari_pogoj() & ")"
        End If
        ' Counts distinct populations under the current filter, so the count matches the grid when
        ' the grid was loaded with the same list and check box state.
        row = funkcije.podatki("SELECT distinct populacija from podatki" & dodatekW).Tables("TABELA").Rows.Count.ToString
        vrstica = vrstica & row & Space(8 - row.Length)
        row = "2"
        vrstica = vrstica & row & Space(8 - row.Length)

        ' The titles are 16, 8, 8 and 8 wide, the same widths as the id, population, X and Y
        ' fields of each data row.
        izvoz.Text = izvoz.Text & "Individual      Pop     X       Y       "
        ' noParam ends as the number of the last locus whose name is not empty, and the
        ' per-individual loop writes loci 1 to noParam. Names here are padded to 8, as are the
        ' locus fields below.
        noParam = 0
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus1 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 1
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus2 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 2
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus3 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 3
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus4 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 4
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus5 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 5
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus6 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 6
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus7 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 7
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus8 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 8
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus9 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 9
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus10 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 10
        End If
        row = funkcije.izvedi_ukazS("SELECT naziv_lokus11 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If row <> "" Then
            izvoz.Text = izvoz.Text & row & Space(Math.Max(1, 8 - row.Length))
            noParam = 11
        End If
        izvoz.Text = izvoz.Text & ControlChars.NewLine
        row = noParam.ToString
        vrstica = vrstica & row & Space(8 - row.Length)
        row = "3"
        vrstica = vrstica & row & Space(8 - row.Length)
        row = "2"
        vrstica = vrstica & row & Space(8 - row.Length)


        ' The finished numbers line and a line holding "0" go in front of the title line and locus
        ' names that are already in izvoz.
        izvoz.Text = vrstica & ControlChars.NewLine & "0" & ControlChars.NewLine & izvoz.Text

        Dim popus As String
        ' Same rows as the other exports: the last grid row is left out.
        For indiv = 0 To tabela.RowCount - 2
            popus = ""


            popus = popus & tabela.Rows(indiv).Cells(0).Value
            popus = popus & Space(Math.Max(1, 16 - tabela.Rows(indiv).Cells(0).Value.ToString.Length))

            ' Unlike Button2, this export writes the population code from column 1 as it is, not
            ' its st_pop number.
            row = tabela.Rows(indiv).Cells(1).Value.ToString
            popus = popus & row
            popus = popus & Space(8 - row.Length)

            ' X is read as text for this row's population. An empty result has no dot and becomes
            ' an 8-space field.
            row = funkcije.izvedi_ukazS("SELECT os_x FROM POPULACIJA WHERE  ID_populacije = '" & niz_sql(tabela.Rows(indiv).Cells(1).Value) & "'")

            Dim dolzina As Integer
            ' A decimal comma becomes a point first. InStr is 1-based and returns 0 when there is no
            ' dot. Substring(0, dolzina - 1) keeps only the text before the first dot. Example:
            ' "45.87" and "45,87" become "45".
            row = row.Replace(",", ".")
            dolzina = InStr(row, ".")
            If dolzina = 0 Then
                popus = popus & row & Space(8 - row.Length)
            Else
                row = row.Substring(0, dolzina - 1)
                popus = popus & row & Space(8 - row.Length)

            End If
            ' Y goes through the same comma-to-point and cut-at-the-dot steps as X.
            row = funkcije.izvedi_ukazS("SELECT os_y FROM POPULACIJA WHERE  ID_populacije = '" & niz_sql(tabela.Rows(indiv).Cells(1).Value) & "'")
            row = row.Replace(",", ".")
            dolzina = InStr(row, ".")
            If dolzina = 0 Then
                popus = popus & row & Space(8 - row.Length)
            Else
                row = row.Substring(0, dolzina - 1)
                popus = popus & row & Space(8 - row.Length)
            End If

            ' The first noParam loci are written, as many as the header names. The two alleles are
            ' joined with no separator inside one 8-wide field. Example: 152 and 160 give "152160"
            ' plus 2 spaces.
            For d = 0 To noParam - 1
                ' Only the first allele is checked for missing. When it is "0" or empty, the whole
                ' locus is written as a single "0".
                If tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString = "0" Or tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString = "" Then
                    popus = popus & "0" & Space(7)
                Else
                    popus = popus & tabela.Rows(indiv).Cells(7 + 2 * d).Value
                    popus = popus & tabela.Rows(indiv).Cells(8 + 2 * d).Value
                    popus = popus & Space(8 - tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString.Length - tabela.Rows(indiv).Cells(8 + 2 * d).Value.ToString.Length)
                End If
            Next d
            izvoz.Text = izvoz.Text & popus & ControlChars.NewLine
        Next indiv

        ' END closes the export after the last individual line.
        izvoz.Text = izvoz.Text & "END" & ControlChars.NewLine

    End Sub

    ''' <summary>
    ''' Writes two lines per individual. The first holds the first alleles of loci 1 to 5 and the
    ''' second holds the second alleles, each 8 wide, and both lines end with the population's
    ''' st_pop number. No header is written, and only loci 1 to 5 are read, whatever names LOKUS
    ''' holds.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim popus1, popus2 As String
        Dim d As Integer
        Dim row As String
        izvoz.Text = ""



        izvoz.Text = ""

        For indiv = 0 To tabela.RowCount - 2
            popus1 = ""
            popus2 = ""
            For d = 0 To 4
                ' A "0" or empty allele becomes "-9" plus 6 spaces, keeping the 8-wide field. Each
                ' allele of the pair is checked separately.
                If tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString = "0" Or tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString = "" Then
                    popus1 = popus1 & "-9" & Space(6)
                Else
                    popus1 = popus1 & tabela.Rows(indiv).Cells(7 + 2 * d).Value
                    popus1 = popus1 & Space(8 - tabela.Rows(indiv).Cells(7 + 2 * d).Value.ToString.Length)
                End If
                If tabela.Rows(indiv).Cells(8 + 2 * d).Value.ToString = "0" Or tabela.Rows(indiv).Cells(8 + 2 * d).Value.ToString = "" Then
                    popus2 = popus2 & "-9" & Space(6)
                Else
                    popus2 = popus2 & tabela.Rows(indiv).Cells(8 + 2 * d).Value
                    popus2 = popus2 & Space(8 - tabela.Rows(indiv).Cells(8 + 2 * d).Value.ToString.Length)
                End If
            Next d
            ' The st_pop lookup runs once per individual, and its padded value ends both of that
            ' individual's lines.
            row = funkcije.izvedi_ukazS("SELECT st_pop FROM POPULACIJA WHERE  ID_populacije = '" & niz_sql(tabela.Rows(indiv).Cells(1).Value) & "'")
            popus1 = popus1 & row & Space(8 - row.Length)
            popus2 = popus2 & row & Space(8 - row.Length)
            izvoz.Text = izvoz.Text & popus1 & ControlChars.NewLine
            izvoz.Text = izvoz.Text & popus2 & ControlChars.NewLine

        Next indiv
    End Sub

    ''' <summary>
    ''' Writes a title line and one line per named locus. Then, for each individual, it writes a
    ''' line of its population value and " , " followed by one coded field per locus, with a "Pop"
    ''' line before each run of equal population values in grid order. Each allele is replaced by
    ''' its rank among the distinct nonzero values of that locus under the current filter.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim ukaz As String
        Dim popus, popu As String
        Dim nlokusov, nsample1, nsample2, maxsample, d As Integer
        Dim vrstica1, vrstica2, pogoj As String


        izvoz.Text = "Title line: ""Genepop """"" & ControlChars.NewLine
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus1 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        ' nlokusov ends as the number of the last locus whose name is not empty, and the coding
        ' loop covers loci 1 to nlokusov.
        nlokusov = 0
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 1
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus2 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 2
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus3 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 3
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus4 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 4
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus5 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 5
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus6 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 6
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus7 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 7
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus8 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 8
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus9 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 9
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus10 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 10
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus11 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 11
        End If
        popu = ""
        nsample1 = 0
        nsample2 = 0
        maxsample = 0
        vrstica1 = ""
        vrstica2 = ""
        Dim dodatekW As Object
        dodatekW = ""

        Dim dodatek As Object
        dodatek = ""


        ' dodatek follows each UNION half's own WHERE, so the rank queries see only rows the
        ' filter lets through. Its parentheses keep an "or" from the list from escaping the "and".
        If ustvari_pogoj() = "" Then
        Else
            dodatekW = " WHERE " & ustvari_pogoj()
            dodatek = " and ( " & ustvari_pogoj() & ")"
        End If

        Dim evidence As Integer
        evidence = 0

        For indiv = 0 To tabela.RowCount - 2
            ' A change from the previous row's population writes a "Pop" line, so a population
            ' that appears in two separate runs of the grid gets two groups.
            If popu <> tabela.Rows(indiv).Cells(1).Value Then
                izvoz.Text = izvoz.Text & "Pop" & ControlChars.NewLine
                popu = tabela.Rows(indiv).Cells(1).Value
            Else
                popu = tabela.Rows(indiv).Cells(1).Value
            End If

            popus = tabela.Rows(indiv).Cells(1).Value & " , "
            evidence = 0
            For d = 0 To nlokusov - 1

                ' An empty or zero allele marks the whole locus as missing, written as " 0000"
                ' with no rank query. OrElse keeps an empty (DBNull) cell from being compared with 0.
                If IsDBNull(tabela.Rows(indiv).Cells(7 + 2 * d).Value) OrElse IsDBNull(tabela.Rows(indiv).Cells(8 + 2 * d).Value) OrElse tabela.Rows(indiv).Cells(7 + 2 * d).Value = 0 OrElse tabela.Rows(indiv).Cells(8 + 2 * d).Value = 0 Then
                    popus = popus & " 0000"
                Else

                    ' Each UNION half lists the values of one allele column of locus d + 1 that
                    ' are below this allele and above 0. UNION drops duplicates, so the row count
                    ' is the number of distinct smaller values found in either column, and adding
                    ' 1 gives the smallest value code 1. Example: if the locus holds 150, 152 and
                    ' 160, then 160 has two smaller values and gets code 3.
                    pogoj = "SELECT lokus" & (d + 1).ToString & "_1 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_1 < " & tabela.Rows(indiv).Cells(7 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_1 > 0 " & dodatek & " UNION SELECT lokus" & (d + 1).ToString & "_2 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_2 < " & tabela.Rows(indiv).Cells(7 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_2 > 0" & dodatek

                    nsample1 = funkcije.podatki(pogoj).Tables("TABELA").Rows.Count + 1
                    ' The second allele runs the same query with its own value as the limit.
                    pogoj = "SELECT lokus" & (d + 1).ToString & "_1 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_1 < " & tabela.Rows(indiv).Cells(8 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_1 > 0 " & dodatek & "UNION SELECT lokus" & (d + 1).ToString & "_2 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_2 < " & tabela.Rows(indiv).Cells(8 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_2 > 0" & dodatek
                    nsample2 = funkcije.podatki(pogoj).Tables("TABELA").Rows.Count + 1

                    ' Codes below 10 get a leading zero, and codes of 10 or more are written
                    ' without padding. Example: alleles 152 and 160 from the values above give
                    ' codes 2 and 3, written as " 0203".
                    vrstica1 = nsample1.ToString
                    If vrstica1.Length = 1 Then
                        vrstica1 = "0" & vrstica1
                    End If
                    vrstica2 = nsample2.ToString
                    If vrstica2.Length = 1 Then
                        vrstica2 = "0" & vrstica2
                    End If
                    popus = popus & " " & vrstica1 & vrstica2

                End If

            Next d
            izvoz.Text = izvoz.Text & popus & ControlChars.NewLine

        Next indiv
    End Sub

    ''' <summary>
    ''' Ranks alleles the same way as Button5 but appends to whatever izvoz already holds, since the
    ''' box is not cleared here. Each row is the population padded to 8 followed by space-led
    ''' 4-digit codes, and a missing locus is written as " 0   ". A header line of population count,
    ''' locus count, largest code and 2 is put on top once the loop has finished.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim ukaz As String
        Dim popus1, row, popu As String
        Dim nlokusov, npop, nsample1, nsample2, maxsample, d As Integer
        Dim vrstica1, vrstica2, pogoj As String


        maxsample = 0
        ' Each non-empty locus name goes on its own line, and nlokusov ends as the number of the
        ' last named locus.
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus1 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        nlokusov = 0
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 1
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus2 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 2
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus3 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 3
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus4 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 4
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus5 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 5
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus6 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 6
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus7 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 7
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus8 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 8
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus9 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 9
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus10 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 10
        End If
        ukaz = funkcije.izvedi_ukazS("SELECT naziv_lokus11 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If ukaz <> "" Then
            izvoz.Text = izvoz.Text & ukaz & ControlChars.NewLine
            nlokusov = 11
        End If

        ' A blank line separates the list of names from the individual rows.
        izvoz.Text = izvoz.Text & ControlChars.NewLine

        popu = ""
        nsample1 = 0
        nsample2 = 0
        maxsample = 0
        vrstica1 = ""
        vrstica2 = ""
        Dim dodatekW As Object
        dodatekW = ""

        Dim dodatek As Object
        dodatek = ""


        If ustvari_pogoj() = "" Then
        Else
            dodatekW = " WHERE " & ustvari_pogoj()
            dodatek = " and ( " & ustvari_pogoj() & ")"
        End If

        Dim pops As Integer

        For indiv = 0 To tabela.RowCount - 2
            If popu <> tabela.Rows(indiv).Cells(1).Value Then
                pops = pops + 1
                popu = tabela.Rows(indiv).Cells(1).Value
            Else
            End If
            ' The population value is written first, padded to 8, before the locus codes.
            row = tabela.Rows(indiv).Cells(1).Value
            popus1 = row & Space(8 - row.Length)

            For d = 0 To nlokusov - 1

                ' The nested If keeps DBNull cells out of the numeric comparison. A null or a zero
                ' in either allele writes " 0   ", five characters wide like a coded field such as
                ' " 0203".
                If IsDBNull(tabela.Rows(indiv).Cells(7 + 2 * d).Value) Or IsDBNull(tabela.Rows(indiv).Cells(8 + 2 * d).Value) Then
                    popus1 = popus1 & " 0   "
                Else

                    If tabela.Rows(indiv).Cells(7 + 2 * d).Value = 0 Or tabela.Rows(indiv).Cells(8 + 2 * d).Value = 0 Then
                        popus1 = popus1 & " 0   "
                    Else

                        pogoj = "SELECT lokus" & (d + 1).ToString & "_1 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_1 < " & tabela.Rows(indiv).Cells(7 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_1 > 0 " & dodatek & " UNION SELECT lokus" & (d + 1).ToString & "_2 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_2 < " & tabela.Rows(indiv).Cells(7 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_2 > 0" & dodatek

                        nsample1 = funkcije.podatki(pogoj).Tables("TABELA").Rows.Count + 1
                        pogoj = "SELECT lokus" & (d + 1).ToString & "_1 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_1 < " & tabela.Rows(indiv).Cells(8 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_1 > 0 " & dodatek & " UNION SELECT lokus" & (d + 1).ToString & "_2 FROM PODATKI WHERE lokus" & (d + 1).ToString & "_2 < " & tabela.Rows(indiv).Cells(8 + 2 * d).Value & " and lokus" & (d + 1).ToString & "_2 > 0" & dodatek

                        nsample2 = funkcije.podatki(pogoj).Tables("TABELA").Rows.Count + 1


                        ' maxsample keeps the largest code written so far, and it becomes the
                        ' third number of the header.
                        If maxsample < nsample1 Then maxsample = nsample1
                        If maxsample < nsample2 Then maxsample = nsample2

                        vrstica1 = nsample1.ToString
                        If vrstica1.Length = 1 Then
                            vrstica1 = "0" & vrstica1
                        End If
                        vrstica2 = nsample2.ToString
                        If vrstica2.Length = 1 Then
                            vrstica2 = "0" & vrstica2
                        End If
                        popus1 = popus1 & " " & vrstica1 & vrstica2

                    End If
                End If

            Next d
            izvoz.Text = izvoz.Text & popus1 & ControlChars.NewLine


        Next indiv
        vrstica1 = ""
        ' Counts distinct populations under the same filter as the grid.
        npop = funkcije.podatki("SELECT distinct populacija from podatki" & dodatekW).Tables("TABELA").Rows.Count

        row = npop.ToString
        ' Each header number is padded to 8. Example: 4 populations, 7 loci and a largest code of
        ' 12 give "4", "7", "12" and "2" in four 8-wide fields.
        vrstica1 = vrstica1 & row & Space(8 - row.Length)

        row = nlokusov.ToString
        vrstica1 = vrstica1 & row & Space(8 - row.Length)

        row = maxsample.ToString
        vrstica1 = vrstica1 & row & Space(8 - row.Length)

        row = ("2").ToString
        vrstica1 = vrstica1 & row & Space(8 - row.Length) & ControlChars.NewLine

        ' The header is put in front only now, because maxsample is final only after every
        ' individual has been coded.
        izvoz.Text = vrstica1 & izvoz.Text


    End Sub

    ''' <summary>
    ''' Builds a profile section, then one sample block per run of equal population values, then a
    ''' single group listing every sample name. Only loci 1 to 5 are exported. NbSamples is the
    ''' number of sample blocks, filled in once the loop has counted them in npop.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim indiv As Integer
        Dim seq1, popik As String
        Dim scter As String
        Dim mmus As Integer

        ' The NbSamples line is left without a number here, and the Insert after the loop fills it
        ' in.
        izvoz.Text = "[Profile]" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  Title = ""Arequin""" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  NbSamples = " & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  GenotypicData = 1" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  LocusSeparator = WHITESPACE" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  GameticPhase = 0  # = unknown gametic phase" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  MissingData = '?'" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  CompDistMatrix = 1" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "  DataType = STANDARD" & ControlChars.NewLine


        izvoz.Text = izvoz.Text & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "[Data]" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "[[Samples]]" & ControlChars.NewLine

        Dim vrstica As String
        Dim spore As String

        ' vrstica holds the previous row's population, spore the header lines of the current
        ' sample block, strukturics its data lines, evidence its size and scter the group list.
        vrstica = ""
        scter = ""

        Dim npop As Integer
        npop = 0
        spore = ""

        Dim strukturics As String
        strukturics = ""

        Dim evidence As Integer
        evidence = 0

        For indiv = 0 To tabela.RowCount - 2
            ' On a change of population, the previous block is written with its size before a new
            ' one starts. evidence is 0 only before the first row, so no empty block is written.
            If vrstica <> tabela.Rows(indiv).Cells(1).Value Then
                scter = scter & Space(10) & """" & tabela.Rows(indiv).Cells(1).Value.ToString & """" & ControlChars.NewLine


                If evidence > 0 Then
                    spore = spore & "    SampleSize= " & evidence.ToString & ControlChars.NewLine
                    spore = spore & "    SampleData = {" & ControlChars.NewLine
                    izvoz.Text = izvoz.Text & spore & strukturics & "    }" & ControlChars.NewLine & ControlChars.NewLine

                    strukturics = ""
                End If
                ' evidence restarts at 1 because this row is the first member of the new block.
                evidence = 1
                npop = npop + 1
                vrstica = tabela.Rows(indiv).Cells(1).Value
                spore = "    SampleName = """ & tabela.Rows(indiv).Cells(1).Value & """" & Chr(13) & Chr(10)
            Else
                evidence = evidence + 1
            End If
            ' The individual id is padded to 11 after a 4-space indent; a longer id gets one space.
            seq1 = "    " & tabela.Rows(indiv).Cells(0).Value & Space(Math.Max(1, 11 - tabela.Rows(indiv).Cells(0).Value.ToString.Length))
            ' After the id come "1  " and then the first alleles of loci 1 to 5, each 6 wide. A
            ' "0" or empty allele is written as "?" and 5 spaces.
            seq1 = seq1 & "1  "
            popik = ""


            For mmus = 0 To 4

                If tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString = "0" Or tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString = "" Then
                    seq1 = seq1 & "?" & Space(5)
                Else
                    seq1 = seq1 & tabela.Rows(indiv).Cells(7 + 2 * mmus).Value
                    seq1 = seq1 & Space(6 - tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString.Length)
                End If

                If tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString = "0" Or tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString = "" Then
                    popik = popik & "?" & Space(5)
                Else
                    popik = popik & tabela.Rows(indiv).Cells(8 + 2 * mmus).Value
                    popik = popik & Space(6 - tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString.Length)
                End If


            Next mmus
            seq1 = seq1 & ControlChars.NewLine
            ' The second-allele line is indented by 18 = 4 + 11 + 3, the width of the indent, the
            ' padded id and "1  ". Each second allele therefore sits under its first allele
            ' whenever the id fits in 11 characters.
            popik = Space(18) & popik & ControlChars.NewLine

            strukturics = strukturics & seq1 & popik
        Next indiv
        ' The loop never closes the last block, so it is written here. With no grid rows evidence
        ' stays 0 and no block is written.
        If evidence > 0 Then
            spore = spore & "    SampleSize= " & evidence.ToString & ControlChars.NewLine
            spore = spore & "    SampleData = {" & ControlChars.NewLine
            izvoz.Text = izvoz.Text & spore & strukturics & "    }" & ControlChars.NewLine & ControlChars.NewLine
        End If
        ' The header's NbSamples gets the number of sample blocks, known only now.
        izvoz.Text = izvoz.Text.Insert(izvoz.Text.IndexOf("NbSamples = ") + 12, npop.ToString)
        ' The closing structure puts every sample name collected in scter into one group, one
        ' quoted name per line.
        izvoz.Text = izvoz.Text & "[[Structure]]" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "    StructureName = ""One Group""" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "    NbGroups = 1" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & "    IndividualLevel = 1" & ControlChars.NewLine

        izvoz.Text = izvoz.Text & "    Group = {" & ControlChars.NewLine
        izvoz.Text = izvoz.Text & scter
        izvoz.Text = izvoz.Text & "    }" & ControlChars.NewLine


    End Sub

    ''' <summary>
    ''' Empties the export box. Button6 appends to this box, so it relies on this clearing.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        izvoz.Text = ""
    End Sub

    ''' <summary>
    ''' Selects the whole export text. The box gets focus first so that the selection is shown.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        izvoz.Focus()
        izvoz.Select(0, izvoz.Text.Length)
    End Sub

    ''' <summary>
    ''' Shows or hides GroupBox1 by flipping its current visibility.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If GroupBox1.Visible Then
            GroupBox1.Visible = False
        Else
            GroupBox1.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Adds an opening parenthesis to the condition list. ustvari_pogoj joins the list's tokens in
    ''' order, exactly as they stand.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        list_kriteriji.Items.Add(" ( ")
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        list_kriteriji.Items.Add(" ) ")


    End Sub

    ''' <summary>
    ''' Connectors are plain tokens with spaces on both sides, so joining the items needs no added
    ''' separators.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        list_kriteriji.Items.Add(" and ")


    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        list_kriteriji.Items.Add(" or ")


    End Sub

    ''' <summary>
    ''' Removes the selected item on a double click. With nothing selected SelectedIndex is -1 and
    ''' neither branch runs.
    ''' </summary>
    Private Sub list_kriteriji_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list_kriteriji.DoubleClick
        If list_kriteriji.SelectedIndex = 0 Then
            list_kriteriji.Items.RemoveAt(list_kriteriji.SelectedIndex)
        End If
        If list_kriteriji.SelectedIndex > 0 Then
            list_kriteriji.Items.RemoveAt(list_kriteriji.SelectedIndex)
        End If
    End Sub

    Private Sub list_kriteriji_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles list_kriteriji.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Doubling each single quote keeps a value that contains an apostrophe inside the quoted SQL
    ''' literal.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        'dodaj populacijo
        list_kriteriji.Items.Add(" populacija ='" & Convert.ToString(list_populacija.SelectedValue).Replace("'", "''") & "' ")
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        list_kriteriji.Items.Add(" drzava ='" & Convert.ToString(list_drzava.SelectedValue).Replace("'", "''") & "' ")

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        list_kriteriji.Items.Add(" drevesna_vrsta ='" & Convert.ToString(list_vrsta.SelectedValue).Replace("'", "''") & "' ")
    End Sub

    ''' <summary>
    ''' Val turns the year text into a number, which is written without quotes. Text that does not
    ''' start with digits, or no selection, gives 0.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        list_kriteriji.Items.Add(" leto_vzorcenja = " & Val("" & list_leto.SelectedValue) & " ")
    End Sub

    ''' <summary>
    ''' Joins the list items in order into one condition, and an empty list with the box unchecked
    ''' gives "", which callers take as no filter. Example: items " populacija ='A' ", " or " and "
    ''' populacija ='B' " with the box checked give "( populacija ='A'  or  populacija ='B' ) and
    ''' neaktiven = False ".
    ''' </summary>
    Public Function ustvari_pogoj() As String
        Dim i As Integer
        Dim pogoj As String
        pogoj = ""
        For i = 0 To list_kriteriji.Items.Count - 1
            pogoj = pogoj + list_kriteriji.Items(i)
        Next
        ' When checked, only rows with neaktiven = False pass. The list's condition is put in
        ' parentheses so that this applies to every "or" alternative; the clause becomes the whole
        ' condition if the list is empty.
        If CheckBox1.Checked Then
            If pogoj <> "" Then
                pogoj = "(" & pogoj & ") and neaktiven = False "
            Else
                pogoj = " neaktiven = False "
            End If
        End If
        Return pogoj
    End Function

    ''' <summary>
    ''' Turns any value into text for a quoted SQL literal. Convert.ToString gives "" for Nothing or
    ''' DBNull, and each single quote is doubled, so a'b becomes a''b.
    ''' </summary>
    Private Function niz_sql(ByVal vrednost As Object) As String
        Return Convert.ToString(vrednost).Replace("'", "''")
    End Function

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Writes a title line, npops and nloci lines, and a header of named loci. Then, for each run
    ''' of equal population values, it writes a "pop = value" line followed by that run's
    ''' individuals, with two 8-wide fields per named locus. A "0" or empty allele is written as
    ''' "?".
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim row, alternate As String
        Dim mmus As Integer
        Dim pop As String
        pop = ""
        Dim ukaz As String


        Dim npop As Integer
        npop = 0

        ' The header starts with 16 spaces over the 16-wide id field, then each name padded to 16,
        ' the width of that locus's two 8-wide allele fields.
        ukaz = Space(16)
        Dim nosenovo As String


        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus1 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        Dim m As Integer
        m = 0
        ' m ends as the number of the last locus whose name is not empty, and each row writes loci
        ' 1 to m.
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 1
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus2 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 2
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus3 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 3
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus4 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 4
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus5 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 5
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus6 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 6
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus7 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 7
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus8 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 8
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus9 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 9
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus10 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 10
        End If
        nosenovo = funkcije.izvedi_ukazS("SELECT naziv_lokus11 FROM LOKUS WHERE  ID_drevesne_vrste = '" & niz_sql(tabela.Rows(0).Cells(3).Value) & "'")
        If nosenovo <> "" Then
            ukaz = ukaz & nosenovo & Space(Math.Max(1, 16 - nosenovo.Length))
            m = 11
        End If
        izvoz.Text = ukaz & ControlChars.NewLine

        Dim evidence As Integer

        evidence = 0

        ' Same rows as the other exports: the last grid row is left out.
        For indiv = 0 To tabela.RowCount - 2

            ' evidence counts population runs, not individuals, and it becomes the npops value.
            If pop <> tabela.Rows(indiv).Cells(1).Value Then
                izvoz.Text = izvoz.Text & "pop = " & tabela.Rows(indiv).Cells(1).Value & Chr(13) & Chr(10)
                evidence = evidence + 1
                pop = tabela.Rows(indiv).Cells(1).Value
            Else

                pop = tabela.Rows(indiv).Cells(1).Value
            End If

            alternate = ""
            alternate = alternate & tabela.Rows(indiv).Cells(0).Value
            alternate = alternate & Space(Math.Max(1, 16 - tabela.Rows(indiv).Cells(0).Value.ToString.Length))

            For mmus = 0 To m - 1
                If tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString = "0" Or tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString = "" Then
                    alternate = alternate & "?" & Space(7)
                Else
                    alternate = alternate & tabela.Rows(indiv).Cells(7 + 2 * mmus).Value
                    alternate = alternate & Space(8 - tabela.Rows(indiv).Cells(7 + 2 * mmus).Value.ToString.Length)
                End If

                If tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString = "0" Or tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString = "" Then
                    alternate = alternate & "?" & Space(7)
                Else
                    alternate = alternate & tabela.Rows(indiv).Cells(8 + 2 * mmus).Value
                    alternate = alternate & Space(8 - tabela.Rows(indiv).Cells(8 + 2 * mmus).Value.ToString.Length)
                End If

            Next mmus

            izvoz.Text = izvoz.Text & alternate & ControlChars.NewLine

        Next indiv


        ' The three summary lines are built last and put in front because npops is known only
        ' after the loop. The title text is fixed and does not change with the filter.
        row = "Populacije poljskega jesena ob Savi (minus 6 osebkov)" & ControlChars.NewLine
        row = row & "npops = " & evidence & ControlChars.NewLine
        row = row & "nloci = " & m & ControlChars.NewLine
        izvoz.Text = row & izvoz.Text

    End Sub

    ''' <summary>
    ''' Clearing first and then setting the text leaves the clipboard holding only the export text.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Clipboard.Clear()
        Clipboard.SetText(izvoz.Text)
    End Sub

End Class

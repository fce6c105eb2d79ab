' Builds a tab-separated genotype export in the izvoz text box from the rows of the tabela grid,
' with database lookups made through funkcije. The handler first writes a heading line. That line
' holds individual, population, coordinates and the locus names from the Locus record of the first
' row's species. It then puts a line of counts, each padded to eight characters, and a "0" line
' above that heading. Each grid row except the last then adds its codes, whole-number UTM
' coordinates looked up by population code, and one genotype per locus. An "END" line closes the
' text.
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs at least one data row in tabela, because the species is read from row 0, cell 3. The
    ''' ustvari_pogoj filter narrows only the population count, not which grid rows are written.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim pogoj2 As String
        Dim pogoj3 As String
        Dim tekst1 As String
        Dim tekst_temp1 As String
        Dim st_polj As Integer
        Dim st_polj_pop As Integer
        Dim polje As String

        ' All three output boxes are cleared, but only izvoz receives text here; tekst1 collects
        ' the count line that is later placed above the heading.
        izvoz.Text = ""
        izvoz1.Text = ""
        izvoz2.Text = ""
        tekst1 = ""
        polje = ""
        ' The grid's row count minus one is taken as the number of individuals, matching the loop
        ' below that stops at RowCount - 2. Each count is left-aligned in eight characters, so
        ' "42" is followed by six spaces.
        polje = CStr(tabela.RowCount - 1)
        tekst1 = tekst1 & polje & Space(8 - polje.Length)

        pogoj2 = ""
        pogoj3 = ""
        ' ustvari_pogoj is called again for each clause; an empty result leaves the population
        ' count unfiltered over all of Molecular_Data.
        If (ustvari_pogoj() = "") Then
        Else
            pogoj2 = " WHERE " & ustvari_pogoj()
            pogoj3 = " and ( " & ustvari_pogoj() & ")"
        End If

        ' The number of distinct population codes is taken as the row count of the TABELA table in
        ' the returned data.
        polje = funkcije.podatki("SELECT distinct Population_Code FROM Molecular_Data" & pogoj2).Tables("TABELA").Rows.Count.ToString()
        tekst1 = tekst1 & polje & Space(8 - polje.Length)

        polje = "2"
        tekst1 = tekst1 & polje & Space(8 - polje.Length)
        ' The heading is built in izvoz first and is moved below the count line once all locus
        ' names are known.
        izvoz.Text = izvoz.Text & "Individual" & vbTab & "Pop" & vbTab & "X" & vbTab & "Y" & vbTab
        st_polj = 0

        ' The 25 lookups differ only in the column number. Each non-empty name adds a tab-ended
        ' heading and sets st_polj to that column's number. st_polj therefore ends as the number
        ' of the last non-empty name: names 1 to 12 filled and 13 to 25 empty give 12 loci.
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 1
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 2
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 3
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 4
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 5
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 6
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 7
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 8
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 9
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 10
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 11
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 12
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 13
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 14
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 15
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 16
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 17
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 18
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 19
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 20
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 21
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 22
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 23
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 24
        End If
        polje = funkcije.izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If (polje <> "") Then
            izvoz.Text = izvoz.Text & polje & vbTab
            st_polj = 25
        End If

        ' st_polj becomes the locus count in the count line and also bounds the genotype loop for
        ' every row below.
        izvoz.Text = izvoz.Text & vbNewLine
        polje = st_polj.ToString

        tekst1 = tekst1 & polje & Space(8 - polje.Length)
        polje = "3"
        tekst1 = tekst1 & polje & Space(8 - polje.Length)

        polje = "2"
        tekst1 = tekst1 & polje & Space(8 - polje.Length)
        ' Final layout is the count line, then a line holding 0, then the heading line, so every
        ' row written later follows the heading.
        izvoz.Text = tekst1 & vbNewLine & "0" & vbNewLine & izvoz.Text


        ' Rows 0 to RowCount - 2 are written, so the grid's last row is left out; each row builds
        ' one output line in tekst_temp1.
        For i As Integer = 0 To tabela.RowCount - 2
            tekst_temp1 = ""
            tekst_temp1 = tekst_temp1 & tabela.Rows(i).Cells(0).Value

            ' Cell 1 holds the population code; it is written after the individual and reused as
            ' the key for both coordinate lookups.
            polje = tabela.Rows(i).Cells(1).Value.ToString

            tekst_temp1 = tekst_temp1 & vbTab & polje & vbTab

            ' X and Y are read with separate queries on POPULATION for each row, so several
            ' individuals of one population repeat the same lookups.
            polje = funkcije.izvedi_ukazS("SELECT UTM_Axis_x FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
            polje = polje.Replace(",", ".")

            ' A decimal comma becomes a point first, as for Y below. InStr is 1-based, so
            ' Substring(0, pos - 1) keeps only the digits before the point: "5123456.78" gives
            ' "5123456".
            st_polj_pop = InStr(polje, ".")
            If st_polj_pop = 0 Then
                tekst_temp1 = tekst_temp1 & polje & vbTab
            Else

                polje = polje.Substring(0, st_polj_pop - 1)
                tekst_temp1 = tekst_temp1 & polje & vbTab
            End If

            ' Y is handled like X but without a trailing tab, because each genotype below starts
            ' with its own tab.
            polje = funkcije.izvedi_ukazS("SELECT UTM_Axis_y FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
            polje = polje.Replace(",", ".")

            st_polj_pop = InStr(polje, ".")
            If st_polj_pop = 0 Then
                tekst_temp1 = tekst_temp1 & polje
            Else

                polje = polje.Substring(0, st_polj_pop - 1)
                tekst_temp1 = tekst_temp1 & polje
            End If


            ' Locus j takes its first allele from column zac_podatka_1 + 2j and its second from
            ' zac_podatka_2 + 2j. The two values are joined with no separator, so alleles 12 and
            ' 15 give 1215.
            For j As Integer = 0 To st_polj - 1
                ' A first allele of "0" or an empty one writes a single "0" and ignores the second
                ' allele.
                If (tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "0") Or (tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "") Then
                    tekst_temp1 = tekst_temp1 & vbTab & "0"
                Else
                    tekst_temp1 = tekst_temp1 & vbTab & tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value & tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value
                End If
            Next
            ' Each row line ends with a newline, so the closing END line stands on its own after
            ' the last individual.
            izvoz.Text = izvoz.Text & tekst_temp1 & vbNewLine

        Next

        izvoz.Text = izvoz.Text & "END" & vbNewLine
    End Sub
End Class

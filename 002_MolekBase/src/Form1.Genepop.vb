' Builds a Genepop-format text export of the rows in the tabela grid and writes it into the izvoz
' text box when Button5 is clicked. Locus names are looked up for the species of the first grid
' row. A Pop line starts each run of rows that share the same value in column 1, and each row
' becomes one individual line. Allele values are not written as stored. Each is replaced by its
' rank among the distinct positive values of that locus in Molecular_Data, limited by the same
' condition that ustvari_pogoj returns. The two shared helpers format values before they are put
' into the SQL text sent through funkcije.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares a value for use inside a single-quoted SQL literal by doubling each apostrophe, so
    ''' a species name such as O'Neil is sent as O''Neil and does not end the literal early.
    ''' </summary>
    Private Shared Function sql_niz(vrednost As Object) As String
        Return Convert.ToString(vrednost).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes a cell value as a numeric SQL literal. Convert.ToDecimal reads the value, and the
    ''' invariant culture always uses a dot as the decimal separator, so twelve and a half is sent
    ''' as 12.5 even where the current culture writes 12,5. A DBNull or non-numeric value makes
    ''' Convert.ToDecimal throw, which is why the caller tests for DBNull first.
    ''' </summary>
    Private Shared Function sql_stevilo(vrednost As Object) As String
        Return Convert.ToDecimal(vrednost).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Rebuilds the whole export on each click, because the three output boxes are emptied first.
    ''' This handler fills only izvoz, so izvoz1 and izvoz2 are left empty.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        izvoz.Text = ""
        izvoz1.Text = ""
        izvoz2.Text = ""


        ' The first line of the Genepop text is a free title line, and the locus names follow it,
        ' one per line.
        izvoz.Text = "Title line: ""Genepop """"" & vbNewLine

        'poiscem stevilo lokusov
        Dim stevec_lokus As Integer
        Dim lokus1 As String
        stevec_lokus = 0
        ' The species is read only from the first grid row, so the locus names and locus count
        ' found below apply to every exported row.
        Dim vrsta As String = sql_niz(tabela.Rows(0).Cells(3).Value)

        ' Each of the 25 name columns is fetched separately and appended when it is not empty.
        ' stevec_lokus ends as the number of the highest non-empty column, not as a count. With
        ' names only in columns 1 and 3, two names are written but three loci are exported for
        ' each individual.
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE  Species = '" & vrsta & "'")

        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 1
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 2
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 3
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 4
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 5
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 6
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 7
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 8
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 9
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 10
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 11
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 12
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 13
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 14
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 15
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 16
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 17
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 18
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 19
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 20
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 21
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 22
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 23
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 24
        End If
        lokus1 = funkcije.izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE  Species = '" & vrsta & "'")
        If lokus1 <> "" Then
            izvoz.Text = izvoz.Text & lokus1 & vbNewLine
            stevec_lokus = 25
        End If

        Dim ime1, dup, dup1, dup2, tekst, tekst1 As String
        Dim kolikokrat1, kolikokrat2 As Integer
        Dim tekst2, tekst3 As Object
        ime1 = ""
        kolikokrat1 = 0
        kolikokrat2 = 0

        dup1 = ""
        dup2 = ""
        tekst2 = ""
        tekst3 = ""

        ' ustvari_pogoj supplies the current filter as SQL text. When it is empty, no extra
        ' restriction is added. Otherwise it is wrapped in parentheses so that an OR inside it
        ' stays inside the AND it is joined with.
        If ustvari_pogoj() = "" Then

        Else
            tekst2 = " WHERE " & ustvari_pogoj()
            tekst3 = " and ( " & ustvari_pogoj() & ")"
        End If

        Dim stevec As Integer = 0
        ' RowCount - 2 stops one row before the last grid row, so that last row is never exported.
        For c = 0 To tabela.RowCount - 2
            'popelastim
            If ime1 <> tabela.Rows(c).Cells(1).Value Then
                ' A new Pop separator is written whenever column 1 differs from the previous row,
                ' so rows must be grouped by that column. A population split into two runs would
                ' be written as two populations. ime1 starts empty, so the first row opens the
                ' first Pop.
                izvoz.Text = izvoz.Text & "Pop" & vbNewLine
                ime1 = tabela.Rows(c).Cells(1).Value
            Else
                ime1 = tabela.Rows(c).Cells(1).Value
            End If
            ' Each individual line starts with the column 1 value and a comma, which separates it
            ' from the genotypes.
            dup = tabela.Rows(c).Cells(1).Value & " , "
            stevec = 0
            'genotipi
            For stevec = 0 To stevec_lokus - 1
                ' If either allele is empty or 0, the whole locus is written as 0000, Genepop's
                ' missing genotype. OrElse keeps an empty (DBNull) cell from being compared with 0.
                If IsDBNull(tabela.Rows(c).Cells(zac_podatka_1 + 2 * stevec).Value) OrElse IsDBNull(tabela.Rows(c).Cells(zac_podatka_2 + 2 * stevec).Value) OrElse tabela.Rows(c).Cells(zac_podatka_1 + 2 * stevec).Value = 0 OrElse tabela.Rows(c).Cells(zac_podatka_2 + 2 * stevec).Value = 0 Then
                    dup = dup & " 0000"
                Else

                    ' An allele is coded by its rank. This query collects the distinct positive
                    ' values below the first allele from both allele columns of the locus, using
                    ' the same filter as the export, and the UNION removes duplicates. For
                    ' example, with stored values 150, 152 and 156, an allele of 156 finds two
                    ' smaller values.
                    tekst1 = "SELECT locus" & (stevec + 1).ToString & "_1 FROM Molecular_Data WHERE locus" & (stevec + 1).ToString & "_1 < " & sql_stevilo(tabela.Rows(c).Cells(zac_podatka_1 + 2 * stevec).Value) & " and locus" & (stevec + 1).ToString & "_1 > 0 " & tekst3 & " UNION SELECT locus" & (stevec + 1).ToString & "_2 FROM Molecular_Data WHERE locus" & (stevec + 1).ToString & "_2 < " & sql_stevilo(tabela.Rows(c).Cells(zac_podatka_1 + 2 * stevec).Value) & " and locus" & (stevec + 1).ToString & "_2 > 0" & tekst3
                    ' Adding 1 turns the number of smaller values into a rank starting at 1, so
                    ' the smallest allele is coded 1 and 0 stays the missing code. The allele 156
                    ' from the example gets code 3.
                    kolikokrat1 = funkcije.podatki(tekst1).Tables("TABELA").Rows.Count + 1
                    ' The same ranking is done for the second allele of the pair, read from the
                    ' zac_podatka_2 column.
                    tekst = "SELECT locus" & (stevec + 1).ToString & "_1 FROM Molecular_Data WHERE locus" & (stevec + 1).ToString & "_1 < " & sql_stevilo(tabela.Rows(c).Cells(zac_podatka_2 + 2 * stevec).Value) & " and locus" & (stevec + 1).ToString & "_1 > 0 " & tekst3 & "UNION SELECT locus" & (stevec + 1).ToString & "_2 FROM Molecular_Data WHERE locus" & (stevec + 1).ToString & "_2 < " & sql_stevilo(tabela.Rows(c).Cells(zac_podatka_2 + 2 * stevec).Value) & " and locus" & (stevec + 1).ToString & "_2 > 0" & tekst3
                    kolikokrat2 = funkcije.podatki(tekst).Tables("TABELA").Rows.Count + 1
                    dup1 = kolikokrat1.ToString
                    ' Ranks below 10 get a leading zero so each allele takes two digits, and 3
                    ' becomes 03.
                    If dup1.Length = 1 Then
                        dup1 = "0" & dup1
                    End If
                    dup2 = kolikokrat2.ToString
                    If dup2.Length = 1 Then
                        dup2 = "0" & dup2
                    End If
                    ' The two codes are joined with no space between them, so ranks 3 and 5 give
                    ' the genotype 0305.
                    dup = dup & " " & dup1 & dup2
                End If

            Next

            ' Each grid row ends as one line, such as the name, a comma, then 0305 0000 when the
            ' second locus is missing.
            izvoz.Text = izvoz.Text & dup & vbNewLine
        Next
    End Sub

End Class

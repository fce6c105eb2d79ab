' Builds three parallel text exports from the rows of the grid tabela. Button4_Click writes two
' genotype lines per row into izvoz, then calls baps_2 to list population codes in izvoz1 and
' baps_3 to list each population's UTM x and y in izvoz2. All three walk the rows in the same
' order and start a new population whenever column 1 differs from the previous row, so line k of
' izvoz1 and izvoz2 matches population number k in izvoz. The rows must be grouped by population,
' because a code that reappears after another one is counted again as a new population.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The species is read from column 3 of the first row only, so every row is treated as
    ''' belonging to that species.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        izvoz.Text = ""
        izvoz1.Text = ""
        izvoz2.Text = ""
        izvoz.Text = ""
        Dim i, j As Integer
        Dim stev, kat As Integer
        Dim niz As String
        'koliko vpisov ima
        kat = 0

        ' The 25 queries below set kat to the highest column number whose Locus_Name value is not
        ' empty, not to the number of filled columns. For example, if only Locus_Name1,
        ' Locus_Name2 and Locus_Name4 are set, kat ends at 4 and four loci are exported. If none
        ' is set, kat stays 0 and each line holds only the population number.
        niz = funkcije.izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 1
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 2
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 3
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 4
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 5
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 6
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 7
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 8
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 9
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 10
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 11
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 12
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 13
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 14
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 15
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 16
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 17
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 18
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 19
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 20
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 21
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 22
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 23
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 24
        End If

        niz = funkcije.izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        If niz <> "" Then
            kat = 25
        End If

        'vpis izvoza
        Dim populacija As String
        ' stev holds the current population number and populacija holds the code it was last
        ' compared against. Both persist across rows.
        stev = 0
        populacija = ""
        ' The loop stops one row before RowCount, so the grid's last row is never exported; baps_2
        ' and baps_3 use the same bound so their lines stay aligned.
        For i = 0 To tabela.RowCount - 2
            Dim A1, A2 As String
            A1 = "" : A2 = ""
            ' A1 collects the first allele of each locus and A2 the second, so every individual
            ' yields two lines with one eight-character field per locus.
            For j = 0 To kat - 1
                ' The alleles of locus j sit two columns apart, starting at zac_podatka_1 and
                ' zac_podatka_2. For example, with zac_podatka_1 = 5, locus j = 2 reads column 9.
                If tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "" Then
                    ' A zero or empty allele is written as -9 and padded to the same eight-character field.
                    A1 = A1 & "-9" & Space(6)
                Else
                    ' A value is left-aligned in an eight-character field. For example, "152" is
                    ' followed by five spaces.
                    A1 = A1 & tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value & Space(8 - tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString.Length)
                End If
                If tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString = "" Then
                    A2 = A2 & "-9" & Space(6)
                Else
                    A2 = A2 & tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value & Space(8 - tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString.Length)
                End If
            Next

            ' A new number starts only when column 1 changes. For the codes A, A, B, A the rows
            ' get 1, 1, 2, 3.
            If stev = 0 Then
                stev = 1
                populacija = tabela.Rows(i).Cells(1).Value
            ElseIf populacija = tabela.Rows(i).Cells(1).Value Then

            Else
                stev = stev + 1
                populacija = tabela.Rows(i).Cells(1).Value
            End If
            ' The population number goes last on both lines of the individual, padded to eight
            ' characters like the allele fields.
            niz = stev.ToString
            A1 = A1 & niz & Space(8 - niz.Length)
            A2 = A2 & niz & Space(8 - niz.Length)
            ' The first-allele line is always written before the second-allele line, so the output
            ' holds lines in pairs per row.
            izvoz.Text = izvoz.Text & A1 & vbNewLine
            izvoz.Text = izvoz.Text & A2 & vbNewLine
        Next


        ' These must run after the genotype loop only in the sense that they fill their own boxes;
        ' they rebuild the population order from the grid rather than reusing stev or populacija.
        baps_2()
        baps_3()

    End Sub
    'vpis podatkov
    'prepise vrstice
    Sub baps_2()
        Dim stev As Integer
        Dim p, p1 As String
        p1 = ""
        izvoz1.Text = ""
        p = ""
        stev = 0
        Dim i As Integer
        ' The change test matches Button4_Click, so each code written here is the population that
        ' received the same running number in izvoz.
        For i = 0 To tabela.RowCount - 2
            If stev = 0 Then
                stev = 1
                p = tabela.Rows(i).Cells(1).Value
                ' The first row always starts the list, whatever its code.
                izvoz1.Text = izvoz1.Text & p & vbNewLine
            ElseIf p = tabela.Rows(i).Cells(1).Value Then

            Else
                stev = stev + 1
                p = tabela.Rows(i).Cells(1).Value
                izvoz1.Text = izvoz1.Text & p & vbNewLine
            End If
        Next
    End Sub

    'prepise UTM kooridnate
    Sub baps_3()
        ' Writes one line per population with the x and y coordinates separated by a tab, in the
        ' same order as the codes in izvoz1.
        Dim stev As Integer
        Dim p, u As String
        p = ""
        u = ""
        izvoz2.Text = ""
        Dim m As String
        m = ""
        stev = 0
        Dim i As Integer
        For i = 0 To tabela.RowCount - 2
            If stev = 0 Then
                stev = 1
                p = tabela.Rows(i).Cells(1).Value
                ' Two separate queries fetch the x and the y values from POPULATION by the row's
                ' population code. If a query returns an empty string, that half of the line is
                ' empty but the tab or line break is still written, so the line count stays
                ' aligned.
                u = funkcije.izvedi_ukazS("SELECT UTM_Axis_x FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
                izvoz2.Text = izvoz2.Text & u & vbTab
                u = funkcije.izvedi_ukazS("SELECT UTM_Axis_y FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
                izvoz2.Text = izvoz2.Text & u & vbNewLine
            ElseIf p = tabela.Rows(i).Cells(1).Value Then

            Else
                stev = stev + 1
                ' Each later change of code repeats the same two lookups as the first row. A code
                ' seen again after another code is therefore looked up and written again.
                p = tabela.Rows(i).Cells(1).Value
                u = funkcije.izvedi_ukazS("SELECT UTM_Axis_x FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
                izvoz2.Text = izvoz2.Text & u & vbTab
                u = funkcije.izvedi_ukazS("SELECT UTM_Axis_y FROM POPULATION WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")
                izvoz2.Text = izvoz2.Text & u & vbNewLine
            End If
        Next
    End Sub
End Class

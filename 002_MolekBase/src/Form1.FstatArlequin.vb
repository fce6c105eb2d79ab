Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds an export in three parts: a header line with four fields, the species' locus names
    ''' one per line, then one line per grid row. In the data lines each allele is replaced by its
    ''' rank among the distinct values stored for that locus. The header is put on top last, because
    ''' its largest-code field is known only after every row has been read.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim i, j, tmp1, tmp2, pomoz1, n, mx1 As Integer
        Dim m1, m2 As String
        Dim lokus As String
        Dim maks_1, maks_2 As Integer
        maks_1 = 0
        maks_2 = 0
        n = 0


        Dim pogoj As String
        pogoj = ""

        ' As in the other exports, n ends as the number of the highest non-empty Locus_NameN for
        ' the species in the first row. Each non-empty name is written on its own line, so a gap
        ' gives fewer name lines than n.
        lokus = izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 1
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 2
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 3
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 4
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 5
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 6
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 7
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 8
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 9
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 10
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 11
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 12
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 13
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 14
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 15
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 16
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 17
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 18
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 19
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 20
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 21
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 22
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 23
        End If
        lokus = izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 24
        End If

        lokus = izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE  Species = '" & tabela.Rows(0).Cells(3).Value & "'")
        If lokus <> "" Then
            izvoz.Text &= lokus & ControlChars.CrLf
            n = 25
        End If
        ' The blank line separates the locus-name list from the data lines.
        izvoz.Text &= ControlChars.CrLf
        Dim populacija As String
        populacija = ""
        Dim stevec As Integer
        stevec = 0
        tmp1 = 0
        tmp2 = 0
        m1 = ""
        m2 = ""
        Dim stevec_alelov As Integer
        stevec_alelov = 0
        Dim popolna_poizvedba As String
        popolna_poizvedba = ""
        Dim pogoj_1 As String
        pogoj_1 = ""

        ' With a filter set, pogoj becomes " and ( ... )" and is added to every rank query, so
        ' ranks are counted only over Molecular_Data rows that match the filter. The same allele
        ' can therefore get a different code under a different filter.
        If ustvari_pogoj = "" Then
        Else
            pogoj_1 = " WHERE " & ustvari_pogoj()
            pogoj = " and ( " & ustvari_pogoj() & ")"
        End If

        Dim A As Integer
        A = 0

        ' The last grid row is not exported. Each data line starts with the population code from
        ' column 1, padded to 8 characters. A code longer than 8 makes Space get a negative count
        ' and throw.
        For i = 0 To tabela.RowCount - 2
            If populacija <> tabela.Rows(i).Cells(1).Value Then
                A = A + 1
                populacija = tabela.Rows(i).Cells(1).Value
            Else

            End If
            lokus = tabela.Rows(i).Cells(1).Value
            lokus = lokus & Space(8 - lokus.Length)
            stevec_alelov = 0

            ' Locus j is read from cells zac_podatka_1 + 2*j and zac_podatka_2 + 2*j, the same
            ' layout as the other exports.
            For j = 0 To n - 1

                ' If either allele is DBNull or 0, the whole locus is written as one " 0   "
                ' field. DBNull is tested in its own branch first, so the numeric comparison in
                ' the ElseIf never sees a DBNull value.
                If IsDBNull(tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value) Or IsDBNull(tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value) Then
                    lokus &= " 0   "
                ElseIf tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value = 0 Or tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value = 0 Then
                    lokus &= " 0   "
                Else

                    ' The query returns the distinct positive values of locus j+1 that are smaller
                    ' than this allele, taken from both allele columns. UNION drops duplicates
                    ' across the two columns, so the row count plus one is the allele's rank. For
                    ' example, with stored values 120, 124 and 130, allele 130 has two smaller
                    ' values, so maks_1 = 3.
                    popolna_poizvedba = "SELECT locus" & (j + 1).ToString & "_1 FROM Molecular_Data WHERE locus" & (j + 1).ToString & "_1 < " & tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value & " and locus" & (j + 1).ToString & "_1 > 0 " & pogoj & " UNION SELECT locus" & (j + 1).ToString & "_2 FROM Molecular_Data WHERE locus" & (j + 1).ToString & "_2 < " & tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value & " and locus" & (j + 1).ToString & "_2 > 0" & pogoj
                    maks_1 = podatki(popolna_poizvedba).Tables("TABELA").Rows.Count + 1
                    popolna_poizvedba = "SELECT locus" & (j + 1).ToString & "_1 FROM Molecular_Data WHERE locus" & (j + 1).ToString & "_1 < " & tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value & " and locus" & (j + 1).ToString & "_1 > 0 " & pogoj & " UNION SELECT locus" & (j + 1).ToString & "_2 FROM Molecular_Data WHERE locus" & (j + 1).ToString & "_2 < " & tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value & " and locus" & (j + 1).ToString & "_2 > 0" & pogoj
                    maks_2 = podatki(popolna_poizvedba).Tables("TABELA").Rows.Count + 1

                    ' mx1 starts at the Integer default of 0 and keeps the largest rank seen in
                    ' any row and locus. It becomes the third header field.
                    If maks_1 > mx1 Then mx1 = maks_1
                    If maks_2 > mx1 Then mx1 = maks_2

                    ' A rank below 10 gets a leading zero so that each allele takes two digits. A
                    ' genotype 124/130 with ranks 2 and 3 is written as " 0203".
                    m1 = maks_1.ToString()
                    If m1.Length = 1 Then m1 = "0" & m1
                    m2 = maks_2.ToString()
                    If m2.Length = 1 Then m2 = "0" & m2

                    lokus &= " " & m1 & m2
                End If
            Next
            izvoz.Text &= lokus & ControlChars.CrLf
        Next
        ' The first header field counts the distinct Population_Code values in Molecular_Data
        ' under the same filter, not the populations in the grid. The two agree only when the grid
        ' holds exactly the filtered rows.
        Dim gls As String
        gls = ""
        If ustvari_pogoj = "" Then
            pomoz1 = podatki("SELECT distinct Population_Code FROM Molecular_Data").Tables("TABELA").Rows.Count

            m1 = pomoz1.ToString
        Else
            pomoz1 = podatki("SELECT distinct Population_Code FROM Molecular_Data WHERE " & ustvari_pogoj() & " order by Population_Code asc").Tables("TABELA").Rows.Count
            m1 = pomoz1.ToString

        End If


        ' Each header field is padded to 8 characters. The fourth field is "2", which matches the
        ' two-digit allele codes written above.
        gls &= m1 & Space(8 - m1.Length)
        m1 = n.ToString
        gls &= m1 & Space(8 - m1.Length)

        m1 = mx1.ToString
        gls &= m1 & Space(8 - m1.Length)
        m1 = "2"
        gls &= m1 & Space(8 - m1.Length) & ControlChars.CrLf

        ' The header goes in front only now, because mx1 is final only after the loop has
        ' finished.
        izvoz.Text = gls & izvoz.Text
    End Sub
    ''' <summary>
    ''' Writes Arlequin project text in three parts: a profile section, then one sample block for
    ''' each run of rows with the same population code, then a structure section that puts all of
    ''' those samples in one group. NbSamples is left blank in the header and filled in once the
    ''' blocks have been counted.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim podatki_1, podatki_2, podatki_sample As String
        Dim vrstica As String
        Dim stevec_vrstic, stevec_populacij As Integer
        Dim i, j As Integer
        Dim ID As String
        ID = ""
        i = 0
        podatki_sample = ""
        podatki_1 = ""
        podatki_2 = ""
        stevec_vrstic = 0
        stevec_populacij = 0
        Dim vsi_podatki As String
        vsi_podatki = ""

        izvoz.Text = "[Profile]" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "Title = " & Chr(34) & "Arequin" & Chr(34) & "" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "NbSamples = " & ControlChars.CrLf
        izvoz.Text &= Space(2) & "GenotypicData = 1" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "LocusSeparator = WHITESPACE" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "GameticPhase = 0  # = unknown gametic phase" & ControlChars.CrLf
        ' The '?' declared here is the value written below for alleles that are "0" or empty.
        izvoz.Text &= Space(2) & "MissingData = " & Chr(39) & "?" & Chr(39) & "" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "CompDistMatrix = 1" & ControlChars.CrLf
        izvoz.Text &= Space(2) & "DataType = STANDARD" & ControlChars.CrLf
        izvoz.Text &= ControlChars.CrLf

        izvoz.Text &= "[Data]" & ControlChars.CrLf
        izvoz.Text &= ControlChars.CrLf
        izvoz.Text &= "[[Samples]]" & ControlChars.CrLf

        For i = 0 To tabela.RowCount - 2


            ' When the population code changes, the finished block gets its SampleSize and is
            ' flushed before the new block starts. The check stevec_vrstic > 0 skips this flush on
            ' the first row. Rows of one population that are not adjacent produce separate blocks
            ' with the same name, and each block is counted in NbSamples.
            If ID <> tabela.Rows(i).Cells(1).Value Then
                podatki_sample = podatki_sample + Space(10) & Chr(34) & tabela.Rows(i).Cells(1).Value.ToString() & Chr(34) & vbCr & vbLf
                If stevec_vrstic > 0 Then
                    podatki_1 += Space(4) & "SampleSize= " & stevec_vrstic.ToString & vbCr & vbLf
                    podatki_1 += Space(4) & "SampleData = {" & vbCr & vbLf
                    izvoz.Text &= podatki_1 & vsi_podatki & Space(4) & "}" & vbCr & vbLf & vbCr & vbLf
                    vsi_podatki = ""
                End If
                stevec_vrstic = 1
                stevec_populacij += 1
                ID = tabela.Rows(i).Cells(1).Value
                podatki_1 = Space(4) & "SampleName = " & Chr(34) & tabela.Rows(i).Cells(1).Value & Chr(34) & vbCr & vbLf


            Else
                stevec_vrstic += 1
            End If


            ' The first line holds 4 spaces, the sample code padded to 11 characters, then "1  "
            ' as this individual's count. That makes 4 + 11 + 3 = 18 characters, which is why the
            ' second allele line starts with 18 spaces: each second allele then sits under its
            ' first.
            vrstica = Space(4) & tabela.Rows(i).Cells(0).Value & Space(Math.Max(1, 11 - tabela.Rows(i).Cells(0).Value.ToString.Length))
            vrstica += "1  "
            podatki_2 = ""

            ' Exactly five loci are written, j = 0 to 4, whatever the Locus table holds. Each
            ' allele field is 6 characters wide, so an allele longer than 6 characters makes Space
            ' get a negative count and throw.
            For j = 0 To 4
                If tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value.ToString = "" Then
                    vrstica += "?" & Space(5)
                Else
                    vrstica += tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value & Space(6 - tabela.Rows(i).Cells(zac_podatka_1 + 2 * j).Value.ToString.Length)
                End If

                If tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value.ToString = "" Then
                    podatki_2 += "?" & Space(5)
                Else
                    podatki_2 += tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value & Space(6 - tabela.Rows(i).Cells(zac_podatka_2 + 2 * j).Value.ToString.Length)
                End If
            Next

            vrstica += vbCr & vbLf
            podatki_2 = Space(18) & podatki_2 & vbCr & vbLf

            vsi_podatki += vrstica & podatki_2
        Next

        ' The last block is flushed here, because no later code change inside the loop triggers
        ' it. With an empty grid, nothing is flushed and NbSamples gets 0.
        If stevec_vrstic > 0 Then
            podatki_1 += Space(4) & "SampleSize= " & stevec_vrstic.ToString & vbCr & vbLf
            podatki_1 += Space(4) & "SampleData = {" & vbCr & vbLf
            izvoz.Text &= podatki_1 & vsi_podatki & Space(4) & "}" & vbCr & vbLf & vbCr & vbLf
        End If

        ' The header's NbSamples gets the number of sample blocks, known only now.
        izvoz.Text = izvoz.Text.Insert(izvoz.Text.IndexOf("NbSamples = ") + 12, stevec_populacij.ToString)
        ' The group lists every sample name collected in podatki_sample, in the order the blocks
        ' first appeared.
        izvoz.Text &= "[[Structure]]" & ControlChars.CrLf
        izvoz.Text &= Space(4) & "StructureName = " & Chr(34) & "One Group" & Chr(34) & "" & ControlChars.CrLf
        izvoz.Text &= Space(4) & "NbGroups = 1" & ControlChars.CrLf
        izvoz.Text &= Space(4) & "IndividualLevel = 1" & ControlChars.CrLf
        izvoz.Text &= Space(4) & "Group = {" & ControlChars.CrLf
        izvoz.Text &= podatki_sample
        izvoz.Text &= Space(4) & "}" & ControlChars.CrLf
    End Sub


    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        izvoz.Text = ""
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        izvoz.SelectedText = izvoz.Text
    End Sub


    ''' <summary>
    ''' Each click switches GroupBox1 between shown and hidden.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If GroupBox1.Visible Then
            GroupBox1.Visible = False
        Else
            GroupBox1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The bracket and "and" items are list entries of their own, like " or ". ustvari_pogoj joins
    ''' all entries in list order with no separator, so the user must order them into valid SQL. The
    ''' spaces each entry carries keep neighbouring entries from running together.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        list_kriteriji.Items.Add(" ( ")
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        list_kriteriji.Items.Add(" ) ")
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        list_kriteriji.Items.Add(" and ")
    End Sub

End Class

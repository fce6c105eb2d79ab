' Exports the grid's genotype rows as fixed-width text into the izvoz box. Button2_Click first
' runs kontrola and stops if it returns 1. It then builds a header line of 25 locus names, each
' looked up through izvedi_ukazS for the species in the first grid row. Next it writes one line
' per grid row: the row name, a running population number and two allele columns for each locus.
' Every field is padded with spaces to a fixed width, so values line up under the header.
Imports System
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid column index of the second allele of locus 0. Each later locus reads its second allele
    ''' two columns further right, paired with the zac_podatka_1 column for the first allele.
    ''' </summary>
    Private zac_podatka_2 As Integer

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer
        Dim j As Integer
        Dim pomS As String
        Dim pomS1 As String
        Dim pom_okp As Integer
        Dim vrstica As String


        ' The export runs only when kontrola returns something other than 1, so nothing below
        ' touches the output boxes after a failed check.
        If kontrola() = 1 Then
            Exit Sub
        End If

        ' Both boxes are cleared so a repeated click replaces the previous export instead of
        ' appending to it, although only izvoz is filled below.
        izvoz.Text = ""
        izvoz1.Text = ""


        'glavo delam

        izvoz.Text = izvoz.Text + Space(24)
        ' Every locus name comes from the species in the first grid row, so all exported rows are
        ' assumed to share that species. A name longer than 16 characters gets one space after it.
        pomS = izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")

        ' Math.Max keeps at least one space after a name. A 10-character name gets 6 spaces and
        ' fills 16 columns. A 15-character name gets 1 space and still fills 16. A name of 16 or
        ' more characters pushes the following columns to the right.
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        pomS = izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE  Species = '" & sql_niz(tabela.Rows(0).Cells(3).Value) & "'")
        izvoz.Text = izvoz.Text + pomS + Space(Math.Max(1, 16 - pomS.Length))

        ' Ends the header. Its 24 leading spaces match the 16-column row name plus the 8-column
        ' population number, so each locus name sits above that locus's first allele.
        izvoz.Text = izvoz.Text + vbNewLine

        ' pom_okp and pomS1 hold the running population number and the previous row's population
        ' code across loop passes. They must be reset before the loop so each export starts
        ' numbering at 1.
        pom_okp = 0
        pomS1 = ""
        ' The upper bound RowCount - 2 leaves out the grid's last row. With only one row, the loop
        ' body never runs and only the header is written.
        For i = 0 To tabela.RowCount - 2

            'nazivi in populacijska koda
            vrstica = ""
            ' The row name in column 0 is padded the same way as the locus names, with at least
            ' one space and 16 columns for names up to 15 characters.
            vrstica = vrstica & tabela.Rows(i).Cells(0).Value & Space(Math.Max(1, 16 - tabela.Rows(i).Cells(0).Value.ToString.Length))

            pomS = izvedi_ukazS("SELECT Population_Number FROM Population WHERE  Population_Code = '" & sql_niz(tabela.Rows(i).Cells(1).Value) & "'")


            ' The number goes up only when a row's population code differs from the row directly
            ' before it. Rows coded A, A, B, A get 1, 1, 2, 3, so a code that comes back after
            ' another gets a new number rather than its earlier one.
            If pom_okp = 0 Then
                pom_okp = 1
                pomS1 = tabela.Rows(i).Cells(1).Value
            Else
                If pomS1 = tabela.Rows(i).Cells(1).Value Then
                Else
                    pom_okp = pom_okp + 1
                    pomS1 = tabela.Rows(i).Cells(1).Value
                End If

            End If

            ' The population number is padded to 8 columns. For example, 12 is followed by 6
            ' spaces.
            vrstica = vrstica & pom_okp.ToString & Space(8 - pom_okp.ToString.Length)
            ' Writes 25 loci, one under each name of the header. For locus j, the alleles are read
            ' from columns zac_podatka_1 + 2j and zac_podatka_2 + 2j. For example, with starting
            ' columns 4 and 5, locus 3 uses columns 10 and 11.
            For j = 0 To 24


                ' A stored "0" or an empty (DBNull) cell means the allele is missing. "-9" plus 6
                ' spaces keeps the 8-column width.
                If tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString = "" Then
                    vrstica = vrstica & "-9" & Space(6)
                Else
                    ' A present allele is written as stored and padded to 8 columns. For example,
                    ' 152 is followed by 5 spaces, which matches the width of the "-9"
                    ' placeholder.
                    vrstica = vrstica & tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value & Space(8 - tabela.Rows(i).Cells(zac_podatka_1 + (2 * j)).Value.ToString.Length)
                End If

                ' The second allele of the same locus follows the same rule, read from the column
                ' set by zac_podatka_2.
                If tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString = "0" Or tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString = "" Then
                    vrstica = vrstica & "-9" & Space(6)
                Else
                    vrstica = vrstica & tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value & Space(8 - tabela.Rows(i).Cells(zac_podatka_2 + (2 * j)).Value.ToString.Length)
                End If

            Next

            ' Each finished row is added to izvoz as its own line, after all 50 allele fields of
            ' the 25 loci.
            izvoz.Text = izvoz.Text & vrstica & vbNewLine
        Next

    End Sub

End Class

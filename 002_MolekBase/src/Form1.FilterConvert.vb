' Builds a query condition from criteria the user picks and turns the rows shown in the tabela
' grid into GenePop-style text. The criterion buttons append SQL fragments to list_kriteriji, a
' double-click removes one, and ustvari_pogoj joins them, optionally with the active-sample
' filter, into one condition string. Button15 reads up to 25 locus names for the species of the
' first grid row from the Locus table, then writes a locus header, population lines and one
' genotype line per grid row into izvoz. The remaining handlers switch the interface language and
' copy izvoz, izvoz1 or izvoz2 to the clipboard.
Partial Public Class Form1
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Entries are later joined with no word between them, so this " or " entry is what separates
   ''' two alternative conditions, e.g. " Country ='SI' " + " or " + " Species ='X' ".
   ''' </summary>
   Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
      list_kriteriji.Items.Add(" or ")
   End Sub

   ''' <summary>
   ''' Removes the entry the user double-clicked; with nothing selected SelectedIndex is -1 and
   ''' neither check removes anything.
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

   Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
      ' Prefixing "" turns a missing selection into an empty string, and doubling single quotes
      ' keeps a value such as O'Brien inside the SQL literal as 'O''Brien'.
      list_kriteriji.Items.Add(" Population_Code ='" & Replace("" & list_populacija.SelectedValue, "'", "''") & "' ")
   End Sub

   Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
      ' Same quoting as the population filter, so the value always stays a single string literal.
      list_kriteriji.Items.Add(" Country ='" & Replace("" & list_Country.SelectedValue, "'", "''") & "' ")
   End Sub

   Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
      list_kriteriji.Items.Add(" Species ='" & Replace("" & list_vrsta.SelectedValue, "'", "''") & "' ")
   End Sub

   Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
      ' The year is added as a number, without quotes. With no year chosen Val gives 0, which
      ' matches no row, as an empty value does in the other filters.
      list_kriteriji.Items.Add(" sampling_year = " & Val("" & list_leto.SelectedValue) & " ")
   End Sub

   ''' <summary>
   ''' Concatenates the criteria in list order, which is the order the buttons were pressed, into
   ''' the condition text the caller uses as a filter.
   ''' </summary>
   Function ustvari_pogoj() As String
      Dim pogoj As String = ""
      Dim i As Integer
      ' No separator is inserted here, since each entry already carries its own leading and
      ' trailing spaces.
      For i = 0 To (list_kriteriji.Items.Count - 1)
         pogoj = pogoj + list_kriteriji.Items(i)
      Next
      If (CheckBox1.Checked = True) Then
         If (Not (pogoj = "")) Then
            ' The active-sample filter is joined with " and " only when there is already a
            ' condition, which is put in parentheses so that it holds for every "or" alternative.
            ' Otherwise it forms the whole condition, so the result never starts with "and".
            pogoj = "(" & pogoj & ") and Inactivate_Sample = False "
         Else
            pogoj = " Inactivate_Sample = False "
         End If
      End If
      ' With no entries and CheckBox1 off the result is an empty string, meaning no condition at
      ' all.
      Return pogoj
   End Function
   Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

   End Sub

   Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
      ' ------------------------------------------------------------------------
      ' --- GenePop
      ' --- na začetku: im1, im2, im3, ... imn
      ' --- potem v vrsticah: pop=xx,
      ' ---                   glava vrstice (če je kaj 0 ali prazno ? )
      ' ---                   glava vrstice (če je kaj 0 ali prazno ? )
      ' ---                   glava vrstice (če je kaj 0 ali prazno ? )
      ' ---                   glava vrstice (če je kaj 0 ali prazno ? )
      ' ------------------------------------------------------------------------
      izvoz.Text = ""
      ' The other two export boxes are cleared as well, so their copy buttons find nothing left
      ' over from an earlier run.
      izvoz1.Text = ""
      izvoz2.Text = ""
      Dim Uvoz1 As String ' -- za genepop
      Dim i, x, j, lenloci As Integer
      Dim test As String
      Dim SifraTemp As String = ""
      Dim temparr As String
      Dim StOsebkov As Integer = 0

      j = 0

      lenloci = 0
      ' The header starts with 16 blanks over the sample-code column. Each locus name is then
      ' padded to 16, so "Ab12" becomes "Ab12" followed by 12 spaces; a longer name gets one space.
      temparr = Strings.Space(16)
      ' The species comes from column 3 of the first grid row, so the grid needs at least one row
      ' here, and every row is written with this one species' loci.
      Dim vrstaSql As String = Replace("" & tabela.Rows(0).Cells(3).Value, "'", "''")

      ' Each of the 25 queries reads one name column. lenloci ends as the number of the last
      ' non-empty column, e.g. names in columns 1 to 6 give 6 loci, and that count drives both the
      ' genotype loop and the nloci header line.
      test = funkcije.izvedi_ukazS("SELECT Locus_Name1 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 1
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name2 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 2
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name3 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 3
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name4 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 4
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name5 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 5
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name6 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 6
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name7 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 7
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name8 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 8
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name9 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 9
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name10 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 10
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name11 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 11
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name12 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 12
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name13 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 13
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name14 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 14
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name15 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 15
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name16 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 16
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name17 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 17
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name18 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 18
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name19 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 19
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name20 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 20
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name21 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 21
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name22 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 22
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name23 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 23
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name24 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 24
      End If
      test = funkcije.izvedi_ukazS("SELECT Locus_Name25 FROM Locus WHERE " & " Species = '" & vrstaSql & "'")
      ' -- izpusti nizke glave
      If Not (test = "") Then
         temparr = temparr + test + Strings.Space(Math.Max(1, 16 - test.Length()))
         lenloci = 25
      End If


      ' The locus header replaces whatever izvoz held; the title and counts are put in front of it
      ' only after the rows are written.
      izvoz.Text = temparr + vbCrLf
      ' j counts "pop =" lines and becomes the npops value in the header.
      j = 0
      '  -- začetek vnosa podatkov po vrsticah
      For x = 0 To tabela.RowCount - 2 Step 1

         ' A new "pop =" line starts whenever column 1 differs from the previous row, so rows must
         ' be grouped by it. Codes A, A, B, A give three pop lines and npops = 3. SifraTemp starts
         ' empty, so a first row with a non-empty code always opens a population.
         If (SifraTemp <> tabela.Rows(x).Cells(1).Value) Then
            izvoz.Text = izvoz.Text & "pop = " & tabela.Rows(x).Cells(1).Value & Chr(13) & Chr(10)
            j = j + 1

            SifraTemp = tabela.Rows(x).Cells(1).Value
         Else
            SifraTemp = tabela.Rows(x).Cells(1).Value

         End If
         ' The sample code is padded to 16 characters to match the blank first column of the locus
         ' header line; a longer code gets one space.
         Uvoz1 = ""
         ' -- za genepop - sifra ne vrstice
         Uvoz1 = Uvoz1 & tabela.Rows(x).Cells(0).Value & Strings.Space(Math.Max(1, 16 - (tabela.Rows(x).Cells(0).Value.ToString()).Length()))
         ' -- zac_podatka_1 in zac_podatka_2 sta začetka podatkov Allel1, Allel2
         For i = 0 To lenloci - 1 Step 1
            ' Locus i reads its two alleles at zac_podatka_1 + 2*i and zac_podatka_2 + 2*i, so
            ' consecutive loci sit two columns apart. A 0 or empty allele becomes "?" and seven
            ' spaces; any other value is padded to eight characters, e.g. "152" plus five spaces.
            If (tabela.Rows(x).Cells(zac_podatka_1 + 2 * i).Value.ToString() = "0") Or (tabela.Rows(x).Cells(zac_podatka_1 + 2 * i).Value.ToString() = "") Then
               Uvoz1 = Uvoz1 & "?" + Strings.Space(7)
            Else
               Uvoz1 = Uvoz1 & tabela.Rows(x).Cells(zac_podatka_1 + 2 * i).Value & Strings.Space(8 - (tabela.Rows(x).Cells(zac_podatka_1 + 2 * i).Value.ToString()).Length())
            End If
            If (tabela.Rows(x).Cells(zac_podatka_2 + 2 * i).Value.ToString() = "0") Or (tabela.Rows(x).Cells(zac_podatka_2 + 2 * i).Value.ToString() = "") Then
               Uvoz1 = Uvoz1 & "?" + Strings.Space(7)
            Else
               Uvoz1 = Uvoz1 & tabela.Rows(x).Cells(zac_podatka_2 + 2 * i).Value & Strings.Space(8 - (tabela.Rows(x).Cells(zac_podatka_2 + 2 * i).Value.ToString()).Length())
            End If
         Next
         ' Lines end in CR LF, the same break vbCrLf gives on the header lines.
         izvoz.Text = izvoz.Text & Uvoz1 & Chr(13) & Chr(10)

      Next

      ' -- zaglavje
      test = "Title Line" + vbCrLf
      ' The header comes last in code because npops is known only after the row loop has counted
      ' the populations.
      test = test & "npops = " & j & vbCrLf
      test = test & "nloci = " & lenloci & vbCrLf
      ' Prepending puts the title, npops and nloci lines above the locus header and data.
      izvoz.Text = test & izvoz.Text

   End Sub

   Private Sub Button9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

      ' Toggles between the two languages; any value other than "SL" switches to "SL", and jezik
      ' then applies the new one.
      If izbrani_jezik = "SL" Then
         izbrani_jezik = "EN"
         jezik(izbrani_jezik)
      Else
         izbrani_jezik = "SL"
         jezik(izbrani_jezik)
      End If
   End Sub

   Private Sub Button16_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
      ' Clearing first means an empty export box leaves the clipboard empty rather than holding
      ' older content, and the check avoids passing an empty string to SetText, which rejects it.
      Clipboard.Clear()
      If izvoz.Text <> "" Then
         Clipboard.SetText(izvoz.Text)
      End If

   End Sub

   ''' <summary>
   ''' Same as Button16, but for the izvoz1 box.
   ''' </summary>
   Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
      Clipboard.Clear()
      If izvoz1.Text <> "" Then
         Clipboard.SetText(izvoz1.Text)
      End If
   End Sub
   ''' <summary>
   ''' Same as Button16, but for the izvoz2 box.
   ''' </summary>
   Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
      Clipboard.Clear()
      If izvoz2.Text <> "" Then
         Clipboard.SetText(izvoz2.Text)
      End If
   End Sub

End Class

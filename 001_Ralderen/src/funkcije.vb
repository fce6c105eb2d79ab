' Shared helpers for a Jet database of members, groups and numbered documents, and for the price
' rules that go with them. Osnovne_nastavitve fills the module-level connection string, and each
' query helper opens its own connection from it, so it has to run before any of them. Podatki,
' izvedi_ukaz, izvedi_ukazS and izvedi_ukazD run caller-built SQL and handle errors in different
' ways. Group changes keep each group as both a YesNo column in SIF_CLANI and a row in SIF_SKUPIN.
' Document numbers come from the highest ID matching a type-and-year prefix.
Imports System.Data.OleDb
Module funkcije
    Public leto_obracuna As String
    Public connectionString As String
    Public baza_uvoz As String
    Public vnasanje As String = ""
    Public izpisi_pot As String
    Public GSM_polje As String = ""
    Public GSM_polje1 As String = ""
    Public E_mail_polje As String = ""
    Public E_mail_polje1 As String = ""
    Public mail_server As String
    Public izbrana_polja As String
    Public razvrstitev As String
    Public ciljna_datoteka As String
    Public kriteriji As String

    ''' <summary>
    ''' Sets the billing year to the current year and points every later connection at the fixed
    ''' database file.
    ''' </summary>
    Public Sub osnovne_nastavitve()
        leto_obracuna = Now.Year.ToString
        connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\Raltazo\Ralderen\baza\baza.mdb;"
    End Sub
    ''' <summary>
    ''' Adds a group as a YesNo column in SIF_CLANI, then records its name and category in
    ''' SIF_SKUPIN. If the column cannot be added, no SIF_SKUPIN row is written.
    ''' </summary>
    Public Sub razsiritev_baze(ByVal polje As String, ByVal kategorija As Integer)
        Dim ukaz As String

        Try
            kriteriji = ""
            ' Ime_v_oklepajih throws for an empty name or one containing brackets, and the Catch
            ' below reports that as a failed addition.
            ukaz = "ALTER TABLE SIF_CLANI ADD " & ime_v_oklepajih(polje) & " YesNo"
            ' With tih = 0, a database error is passed on to the Catch here, so a failed ALTER stops
            ' the INSERT.
            izvedi_ukaz(ukaz, 0)

            ukaz = "INSERT INTO SIF_SKUPIN (naziv, kategorija) VALUES ('" & Replace(polje, "'", "''") & "', " & kategorija & ")"
            izvedi_ukaz(ukaz, 0)

        Catch ex As Exception
            MsgBox("Dodajanje ni bilo uspešno zaključeno!")
        End Try
    End Sub
    ''' <summary>
    ''' Reverses razsiritev_baze: it drops the member column first and removes the SIF_SKUPIN row
    ''' only if the drop succeeded.
    ''' </summary>
    Public Sub skrcitev_baze(ByVal polje As String)
        Dim ukaz As String
        Try
            kriteriji = ""
            ukaz = "ALTER TABLE SIF_CLANI DROP COLUMN " & ime_v_oklepajih(polje) & " "
            izvedi_ukaz(ukaz, 0)

            ukaz = "DELETE FROM SIF_SKUPIN WHERE naziv = '" & Replace(polje, "'", "''") & "' "
            izvedi_ukaz(ukaz, 0)
        Catch ex As Exception
            MsgBox("Odstranjevanje ni bilo uspešno zaključeno!")
        End Try
    End Sub
    Public Function v_datum_access(ByVal datum As Date) As String
        If IsDate(datum) = False Then
            datum = Now.Date
        End If
        ' Builds a Jet date literal in month/day/year order, so 3 July 2024 becomes #7/3/2024#
        ' whatever the regional settings are.
        Return "#" & DatePart(DateInterval.Month, datum) & "/" & DatePart(DateInterval.Day, datum) & "/" & DatePart(DateInterval.Year, datum) & "#"
    End Function
    ''' <summary>
    ''' Runs a SELECT and returns its rows as the table "TABELA". On an error it shows the message
    ''' with the SQL and returns Nothing, so callers must allow for a missing DataSet.
    ''' </summary>
    Public Function podatki(ByVal pogoj As String) As DataSet
        Try
            'izvlačenje podatkov iz tabele
            Dim ds_podatki As New DataSet
            Dim podatki_connection As OleDbConnection
            Dim podatki_adapter As OleDbDataAdapter
            podatki_connection = New OleDbConnection(connectionString)
            podatki_adapter = New OleDbDataAdapter(pogoj, podatki_connection)
            ' Fill opens the closed connection for the read and closes it again.
            podatki_adapter.Fill(ds_podatki, "TABELA")
            podatki_connection.Close()
            Return ds_podatki
        Catch ex As Exception
            MsgBox(ex.Message & pogoj)
        End Try
    End Function
    Public Sub izvedi_ukaz(ByVal ukaz As String, ByVal tih As Integer)
        Dim cn As OleDbConnection
        Dim cmd As OleDbCommand
        cn = New OleDbConnection(connectionString)
        cmd = New OleDbCommand()
        Try
            cmd.Connection = cn
            cn.Open()
            cmd.CommandText = ukaz
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Only tih = 1 shows the error. Any other value passes it on to the caller.
            If tih = 1 Then
                MsgBox(ex.Message & ukaz)
            Else
                Throw
            End If
        Finally
            cn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Looks through the MDI children of forma and activates the first one of type t. True tells
    ''' the caller that such a window is already open.
    ''' </summary>
    Public Function vsebuje_form(ByVal t As Type, ByVal forma As Form) As Boolean
        Dim i As Integer = 0
        For i = 0 To forma.MdiChildren.Length - 1
            If t.IsInstanceOfType(forma.MdiChildren(i)) Then
                forma.MdiChildren(i).Activate()
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first column of the last row read as a string. It returns "" when there are no
    ''' rows or when any error occurs, so an empty result and a failure look the same.
    ''' </summary>
    Public Function izvedi_ukazS(ByVal ukaz As String) As String
        Dim dr As OleDbDataReader
        Dim pomoznaS As String
        Dim db_command As New OleDbCommand
        Try
            pomoznaS = ""
            With db_command
                .Connection = New OleDbConnection(connectionString)
                .Connection.Open()
                .CommandText = ukaz
                dr = .ExecuteReader()
                With dr
                    While .Read
                        pomoznaS = CStr(.GetValue(0))
                    End While
                    .Close()
                End With
            End With

        Catch ex As Exception
            pomoznaS = ""
        Finally
            db_command.Connection.Close()
            db_command.Dispose()
        End Try
        Return pomoznaS
    End Function
    ''' <summary>
    ''' Returns the first column of the last row as a Double, or 0 when no row comes back. Unlike
    ''' izvedi_ukazS, an error is shown in a message box, and the value read so far is returned.
    ''' </summary>
    Public Function izvedi_ukazD(ByVal ukaz As String) As Double
        Dim dr As OleDbDataReader
        Dim pomoznaD As Double = 0.0
        Dim db_command As New OleDbCommand
        Try
            With db_command
                .Connection = New OleDbConnection(connectionString)
                .Connection.Open()
                .CommandText = ukaz
                dr = .ExecuteReader()
                With dr
                    While .Read
                        pomoznaD = CDbl(.GetValue(0))
                    End While
                    .Close()
                End With
                db_command.Connection.Close()
                db_command.Dispose()

            End With
        Catch ex As Exception
            MsgBox(ukaz & " " & ex.Message)
        Finally
            ' A successful read has already disposed the command, which leaves it no connection.
            If db_command.Connection IsNot Nothing Then db_command.Connection.Close()
            db_command.Dispose()
        End Try
        Return pomoznaD
    End Function
    ''' <summary>
    ''' Wraps a name in brackets for use as an SQL identifier. Rejecting brackets inside the name
    ''' stops it from closing the bracket early.
    ''' </summary>
    Private Function ime_v_oklepajih(ByVal ime As String) As String
        If String.IsNullOrEmpty(ime) OrElse ime.IndexOfAny(New Char() {"["c, "]"c}) >= 0 Then
            Throw New ArgumentException(ime)
        End If
        Return "[" & ime & "]"
    End Function
    ''' <summary>
    ''' Finds the highest ID_racuna in the table that matches the Like pattern, optionally for one
    ''' customer only. It returns "" when nothing matches or when the query fails.
    ''' </summary>
    Private Function zadnji_id_racuna(ByVal tabela As String, ByVal vzorec As String, ByVal po_stranki As Boolean, ByVal id_stranke As String) As String
        Dim rezultat As String = ""
        Using cn As New OleDbConnection(connectionString)
            Try
                ' OleDb parameters are positional, so the values must be added in the same order
                ' as the ? marks.
                Dim ukaz As String = "SELECT TOP 1 ID_racuna FROM " & ime_v_oklepajih(tabela) & " WHERE ID_racuna Like ?"
                If po_stranki Then ukaz &= " and ID_stranke = ?"
                ' TOP 1 with a descending order gives the largest ID by text comparison. This
                ' matches numeric order only while the IDs have equal length.
                ukaz &= " ORDER BY ID_racuna DESC;"
                Using cmd As New OleDbCommand(ukaz, cn)
                    cmd.Parameters.AddWithValue("@vzorec", vzorec)
                    If po_stranki Then cmd.Parameters.AddWithValue("@id_stranke", id_stranke)
                    cn.Open()
                    Using dr As OleDbDataReader = cmd.ExecuteReader()
                        While dr.Read
                            rezultat = CStr(dr.GetValue(0))
                        End While
                    End Using
                End Using
            Catch ex As Exception
                rezultat = ""
            End Try
        End Using
        Return rezultat
    End Function
    ''' <summary>
    ''' Reuses the customer's latest document with this type and year. Only a customer with no such
    ''' document gets a new number from izdelava_dokumenta.
    ''' </summary>
    Public Function st_racuna(ByVal id_stranke As String, ByVal tip_dok As String, ByVal leto_dok As String, ByVal tabela As String) As String
        Dim st_rac As String = ""
        st_rac = zadnji_id_racuna(tabela, tip_dok & leto_dok & "%", True, id_stranke.ToString)
        If st_rac = "" Then st_rac = izdelava_dokumenta(tip_dok, leto_dok, tabela)
        Return st_rac
    End Function
    ''' <summary>
    ''' Creates the next document number for a type and year across all customers, starting at the
    ''' suffix 0001.
    ''' </summary>
    Public Function izdelava_dokumenta(ByVal tip_dok As String, ByVal leto_dok As String, ByVal tabela As String) As String
        Dim st_dok_zadnja As String
        st_dok_zadnja = zadnji_id_racuna(tabela, tip_dok & leto_dok & "%", False, Nothing)
        If st_dok_zadnja = "" Then
            Return tip_dok & leto_dok & "0001"
        Else
            ' The number is read from the third character on. For example, "RA20240007" becomes
            ' 20240007 + 1, which gives "RA20240008".
            Return tip_dok & CDbl(Mid(st_dok_zadnja, 3)) + 1
        End If
    End Function
    ''' <summary>
    ''' Gives the quality range text for each grade. Grades GR3 and GR4, and any unknown grade, get
    ''' "0".
    ''' </summary>
    Public Function kval1_norma(ByVal vrsta As String) As String
        If vrsta = "GR1" Then Return "75-79"
        If vrsta = "GR2" Then Return "67-73"
        If vrsta = "GR3" Then Return "0"
        If vrsta = "GR4" Then Return "0"
        If vrsta = "GR5" Then Return "75-82"
        Return "0"
    End Function
    ''' <summary>
    ''' Picks a price from the grade and the measured value, with the ranges closed at the top. For
    ''' GR1, 77 falls in 74–79 and gives "0.55". A value of 0 gives the standard price, the same as
    ''' cena_nor.
    ''' </summary>
    Public Function kval1_cena(ByVal vrsta As String, ByVal vred As Double) As String
        If vrsta = "GR1" Then
            If vred = 0 Then Return "0.60"
            If vred <= 74 Then Return "0.5"
            If vred > 74 And vred <= 79 Then Return "0.55"
            If vred > 79 And vred <= 86 Then Return "0.6"
            If vred > 86 Then Return "0.65"
        End If
        If vrsta = "GR2" Then
            If vred = 0 Then Return "0.50"
            If vred <= 61 Then Return "0.35"
            If vred > 61 And vred <= 66 Then Return "0.45"
            If vred > 66 And vred <= 73 Then Return "0.5"
            If vred > 73 Then Return "0.52"
        End If
        If vrsta = "GR3" Then Return "0"
        If vrsta = "GR4" Then Return "0"
        If vrsta = "GR5" Then
            If vred = 0 Then Return "0.40"
            If vred <= 68 Then Return "0.3"
            If vred > 68 And vred <= 74 Then Return "0.35"
            If vred > 74 And vred <= 82 Then Return "0.4"
            If vred > 82 Then Return "0.42"
        End If


        Return "0"
    End Function
    ''' <summary>
    ''' Gives the standard price for each grade. An unknown grade keeps "0.0".
    ''' </summary>
    Public Function cena_nor(ByVal vrsta As String) As String
        Dim umesna_cena As String = "0.0"
        If vrsta = "GR1" Then umesna_cena = "0.60"
        If vrsta = "GR2" Then umesna_cena = "0.50"
        If vrsta = "GR3" Then umesna_cena = "0"
        If vrsta = "GR4" Then umesna_cena = "0"
        If vrsta = "GR5" Then umesna_cena = "0.40"

        Return umesna_cena
    End Function
    ''' <summary>
    ''' Converts a number written with dot thousands separators and a decimal comma, so "1.234,5"
    ''' becomes "1234.5".
    ''' </summary>
    Function v_stevilo(ByVal pod As String) As String
        pod = Replace(pod, ".", "") 'ker se po Nemško namesto pike uporablja vejica, jo je treba zamenjati
        pod = Replace(pod, ",", ".")
        Return pod

    End Function
    ''' <summary>
    ''' Removes apostrophes so the text cannot end a quoted SQL string.
    ''' </summary>
    Function odstrani_napake(ByVal pod As String) As String
        pod = Replace(pod, "'", "") 'apostrof ne dela na živce
        Return pod
    End Function
End Module

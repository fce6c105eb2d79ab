''' <summary>
''' Shared helpers for an Access database reached through OLE DB. osnovne_nastavitve fills the
''' module-level connectionString, which each query helper reads to open its own connection. podatki
''' returns a whole result set as a DataSet table named TABELA, izvedi_ukaz runs a statement that
''' returns no rows, and izvedi_ukazS and izvedi_ukazD return one value as text or as a number. The
''' remaining helpers format dates for Access, reshape or strip characters from text, and find an
''' already open MDI child form.
''' </summary>
Module funkcije
    Public leto_obracuna As String
    Public connectionString As String
    Public baza_uvoz As String
    Public izpisi_pot As String
    Public mail_server As String
    Public vnasanje As String = ""
    Public GSM_polje As String = ""
    Public GSM_polje1 As String = ""
    Public E_mail_polje As String = ""
    Public E_mail_polje1 As String = ""
    Public izbrana_polja As String
    Public razvrstitev As String
    Public ciljna_datoteka As String
    Public kriteriji As String

    ''' <summary>
    ''' The data helpers read connectionString, so this must run before any of them; until then the
    ''' string is Nothing.
    ''' </summary>
    Public Sub osnovne_nastavitve()
        leto_obracuna = Now.Year.ToString
        connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + _
     "C:\Raltazo\Ralderen\baza\baza.mdb;"

    End Sub

    Public Function v_datum_access(ByVal datum As Date) As String
        If Not IsDate(datum) Then
            datum = Now.Date
        End If
        Dim dan, mesec, [let] As Integer
        mesec = DatePart(DateInterval.Month, datum)
        dan = DatePart(DateInterval.Day, datum)
        [let] = DatePart(DateInterval.Year, datum)
        ' The literal has month first and no zero padding, so month 9, day 5 and year y give
        ' "#9/5/y#".
        Return "#" & mesec.ToString & "/" & dan.ToString & "/" & [let].ToString & "#"
    End Function

    Public Function podatki(ByVal pogoj As String) As System.Data.DataSet

        Try
            Dim dss As New Data.DataSet
            Dim dbConnection As New OleDb.OleDbConnection(connectionString)
            Dim da As New OleDb.OleDbDataAdapter(pogoj, dbConnection)
            ' Fill opens the closed connection itself and closes it again afterwards.
            da.Fill(dss, "TABELA")
            dbConnection.Close()
            Return dss

        Catch ex As Exception
            ' After the message the function ends without a Return, so callers get Nothing and
            ' must check for it.
            MsgBox(ex.Message & pogoj & "")
        End Try

    End Function

    Public Sub izvedi_ukaz(ByVal ukaz As String, ByVal tih As Integer)
        Dim dbConnection As New OleDb.OleDbConnection(connectionString)

        Dim commmand As New OleDb.OleDbCommand
        Try
            commmand.Connection = dbConnection
            dbConnection.Open()
            commmand.CommandText = ukaz
            commmand.ExecuteNonQuery()

        Catch ex As Exception
            ' Errors show a message only when tih is 1; any other value swallows them silently.
            If tih = 1 Then
                MsgBox(ex.Message & ukaz)
            End If
        Finally
            dbConnection.Close()

        End Try
    End Sub
    Public Function vsebuje_form(ByVal t As Type, ByVal forma As Form) As Boolean
        ' Preverja, ali je odprt form danega tipa najden med odprtimi formi MDI. Vstopni spremenljivki sta tip forma in MDIParent form.
        Dim i As Integer = 0

        ' Check if view form with type 'T' is already open
        For i = 0 To forma.MdiChildren.Length - 1        ' This line checks if the form I'm trying to activate (or open) is already open
            If t.IsInstanceOfType(forma.MdiChildren(i)) Then    ' as in this line !!! 

                forma.MdiChildren(i).Activate()  ' Just bring the existing instance to the top
                Return True    ' Exit this function
            End If
        Next
        ' IsInstanceOfType also matches subclasses, so False means no open child is of type t or
        ' derives from it.
        Return False

    End Function
    Public Function izvedi_ukazS(ByVal ukaz As String) As String
        Dim commmand As New OleDb.OleDbCommand
        Dim stevilo As String
        Try
            With commmand
                stevilo = ""
                .Connection = New OleDb.OleDbConnection(connectionString)
                .Connection.Open()
                .CommandText = ukaz
                Dim PodatkovniBralnik As OleDb.OleDbDataReader
                PodatkovniBralnik = commmand.ExecuteReader()
                ' Each row overwrites the result, so the value comes from the first column of the
                ' last row. No rows, or any error, gives an empty string.
                While PodatkovniBralnik.Read()
                    stevilo = PodatkovniBralnik.GetValue(0)
                End While
                PodatkovniBralnik.Close()

            End With

        Catch ex As Exception
            stevilo = ""
        Finally
            commmand.Connection.Close()
            commmand.Dispose()

        End Try
        Return stevilo
    End Function
    Public Function izvedi_ukazD(ByVal ukaz As String) As Double
        Dim commmand As New OleDb.OleDbCommand
        Dim stevilo As Double = 0
        Try
            With commmand
                .Connection = New OleDb.OleDbConnection(connectionString)
                .Connection.Open()
                .CommandText = ukaz
                Dim PodatkovniBralnik As OleDb.OleDbDataReader
                PodatkovniBralnik = commmand.ExecuteReader()
                While PodatkovniBralnik.Read()
                    ' With no rows the result stays 0. On an error it also stays 0, after a
                    ' message naming the command.
                    stevilo = PodatkovniBralnik.GetValue(0)
                End While
                PodatkovniBralnik.Close()
                commmand.Connection.Close()
                commmand.Dispose()

            End With

        Catch ex As Exception
            MsgBox(ukaz & " " & ex.Message)
        Finally
            ' A successful read has already disposed the command, which leaves it no connection.
            If commmand.Connection IsNot Nothing Then commmand.Connection.Close()
            commmand.Dispose()

        End Try
        Return stevilo
    End Function

    Public Function v_stevilo(ByVal pod As String) As String
        ' Dots are removed before commas become dots, so "1.234,56" becomes "1234.56". Reversing
        ' the two steps would also delete the decimal point.
        pod = Replace(pod, ".", "")
        pod = Replace(pod, ",", ".")
        Return pod
    End Function
    Public Function odstrani_napake(ByVal pod As String) As String
        ' Every single quote is dropped, so "it's" becomes "its" and the text cannot close a
        ' quoted SQL literal.
        pod = Replace(pod, "'", "")
        Return pod
    End Function
End Module

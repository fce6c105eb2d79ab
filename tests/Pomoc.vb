Imports System.Data.Common
Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts a program's Form1 on a fresh database made from both parts' schemas and sample rows,
' as the two programs share one database.
Public MustInherit Class Pomoc
    Implements IDisposable

    Protected ReadOnly Okno As Form
    Protected ReadOnly Sporocila As New List(Of String)
    Private WithEvents Zapiralnik As New System.Windows.Forms.Timer With {.Interval = 100}
    Private ReadOnly Datoteka As String = Path.GetTempFileName()
    Private Shared ReadOnly koren As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))

    Protected Sub New(ByVal okno As Func(Of Form))
        For Each skripta In {"001_Ralderen/baza/baza.sql", "stubs/ralderen_vzorec.sql", "002_MolekBase/baza/baza.sql", "stubs/molekbase_vzorec.sql"}
            Izvedi(File.ReadAllText(Path.Combine(koren, skripta)))
        Next
        Environment.SetEnvironmentVariable("BAZA", Datoteka)
        Zapiralnik.Start()
        Me.Okno = okno()
        Me.Okno.Show()
    End Sub

    ' Runs SQL on the test's database, as another program writing to it would.
    Protected Sub Izvedi(ByVal sql As String)
        Using povezava As DbConnection = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            povezava.ConnectionString = "Data Source=" & Datoteka
            povezava.Open()
            Using ukaz As DbCommand = povezava.CreateCommand()
                ukaz.CommandText = sql
                ukaz.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Takes a step under a regional setting such as a user's Windows has, then restores the old one.
    Protected Sub V_kulturi(ByVal ime As String, ByVal korak As Action)
        Dim prej = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(ime)
        Try
            korak()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = prej
        End Try
    End Sub

    ' A test never waits on a message box: each one is noted and closed.
    Private Sub Zapiralnik_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Zapiralnik.Tick
        For Each sporocilo In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot Okno).ToList()
            Sporocila.Add(CStr(sporocilo.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(sporocilo)))
            sporocilo.Close()
        Next
    End Sub

    Protected Function Kontrola(ByVal ime As String) As Control
        Return Okno.Controls.Find(ime, True)(0)
    End Function

    Protected Function Besedilo(ByVal ime As String) As String
        Return Kontrola(ime).Text
    End Function

    Protected Sub Klikni(ByVal ParamArray imena() As String)
        For Each ime In imena
            DirectCast(Kontrola(ime), Button).PerformClick()
        Next
    End Sub

    ' Raises a protected event handler (OnClick, OnDoubleClick) as the control itself would.
    Protected Sub Sprozi(ByVal ime As String, ByVal dogodek As String)
        Kontrola(ime).GetType().GetMethod(dogodek, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(Kontrola(ime), {EventArgs.Empty})
    End Sub

    Protected Sub Oznaci(ByVal ime As String)
        DirectCast(Kontrola(ime), CheckBox).Checked = True
    End Sub

    ' A double-click removes the selected criterion, as the user does it.
    Protected Function Odstrani(ByVal ParamArray indeksi() As Integer) As String()
        Dim kriteriji = DirectCast(Kontrola("list_kriteriji"), ListBox)
        For Each indeks In indeksi
            kriteriji.SelectedIndex = indeks
            Sprozi("list_kriteriji", "OnDoubleClick")
        Next
        Return kriteriji.Items.Cast(Of String)().ToArray()
    End Function

    ' Button10 hides the filter panel and shows it again.
    Protected Sub Skrij_in_pokazi_filtre()
        Klikni("Button10")
        Assert.False(Kontrola("GroupBox1").Visible)
        Klikni("Button10")
        Assert.True(Kontrola("GroupBox1").Visible)
    End Sub

    Protected Sub Izberi(ByVal seznam As String, ByVal vrednost As String)
        DirectCast(Kontrola(seznam), ComboBox).SelectedValue = vrednost
    End Sub

    Protected Function Vrstice() As String()
        Dim tabela = DirectCast(Kontrola("tabela"), DataGridView)
        Return Enumerable.Range(0, tabela.RowCount - 1).Select(Function(i) CStr(tabela.Rows(i).Cells(0).Value)).ToArray()
    End Function

    Protected Function Seznam(ByVal ime As String) As String()
        Return DirectCast(Kontrola(ime), ComboBox).Items.Cast(Of DataRowView)().Select(Function(v) CStr(v("naziv"))).ToArray()
    End Function

    ' The exact text that an export should give for the sample rows, from tests/pricakovano.
    Protected Shared Function Pricakovano(ByVal ime As String) As String
        Return File.ReadAllText(Path.Combine(koren, "tests/pricakovano", ime & ".txt")).Replace(vbLf, vbCrLf)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Zapiralnik.Dispose()
        Okno.Dispose()
        File.Delete(Datoteka)
    End Sub
End Class

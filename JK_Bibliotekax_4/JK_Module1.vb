''' <summary>
''' Shared state and helpers for the programs built on this library: the logged-in operator and its
''' two parameters, the registered settings, the company database connection, modal messages and a
''' status window. Ustal_Connection must run before Tabela_Select, which uses the provider factory
''' and the open connection that Ustal_Connection stores. Status lines open the status window on
''' demand and add to the error and warning counters. Form_Status_Kasuj_Poprzedne_Statusy closes the
''' window and zeroes the counters. Error lines also go to Bledy.log when _Bledy_Do_Logu is True.
''' </summary>
Public Module JK_Module1
    Public MyApp_Par_Dodatkowe As New JK_Struktury.MyApp_Par_Dodatkowe_Class
    ' Captions of the operators' parameters; the n-th is stored as ParamT_n.
    Public Operatorzy_Parametry As New List(Of String)
    ''' <summary>
    ''' When False, Zapisz_Blad_Do_Logu writes nothing.
    ''' </summary>
    Public _Bledy_Do_Logu As Boolean = False
    Public _Czy_Wersja_Demo As Boolean = False
    Public Logowanie_Operator As String = ""
    Public Logowanie_ParamT_1 As String = ""
    Public Logowanie_ParamT_2 As String = ""
    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.Session
    Public Form_Status_Ostrzezen As Integer = 0
    Public Form_Status_Bledow As Integer = 0
    ''' <summary>
    ''' Both are set by Ustal_Connection, and Tabela_Select needs both.
    ''' </summary>
    Private Fabryka As DbProviderFactory
    Private Baza As DbConnection
    Private Okno_Statusu As Form
    Private Opisy_Statusu As RichTextBox

    Private Sub Zapisz_Blad_Do_Logu(Opis As String)
        ' AppendAllText creates the log beside the program when it is missing. Each entry is one
        ' line: a timestamp with 24-hour time, a space, then the text.
        If _Bledy_Do_Logu Then File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Bledy.log"), Now.ToString("yyyy-MM-dd HH:mm:ss ") & Opis & vbCrLf)
    End Sub

    ' Opens the database of the company named by OPT_Firma in the config; Tag tells the form whether it worked.
    Public Sub Ustal_Connection(Forma As Form, Czy_Komunikat As Boolean, Moduly As String, Czy_Sprawdzic As Boolean)
        Try
            ' The OPT_Firma setting names a connectionStrings entry. If that entry is missing, the
            ' next line fails and the Catch sets Tag to False.
            Dim Ustawienia = ConfigurationManager.ConnectionStrings(ConfigurationManager.AppSettings("OPT_Firma"))
            Fabryka = DbProviderFactories.GetFactory(Ustawienia.ProviderName)
            Baza = Fabryka.CreateConnection()
            Baza.ConnectionString = Ustawienia.ConnectionString
            Baza.Open()
            Forma.Tag = True
        Catch ex As Exception
            Forma.Tag = False
            ' The log entry is written before the optional message, so it exists even when
            ' Czy_Komunikat is False.
            Zapisz_Blad_Do_Logu("Brak połączenia z bazą firmy: " & ex.Message)
            ' The double bar becomes an empty line, and the message closes itself with OK after
            ' five seconds.
            If Czy_Komunikat Then JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Blad, JK_Funkcje_Graficzne._Ikona.Inf, "", "Brak połączenia z bazą firmy:||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.OK, "", Nothing, True, -1, DialogResult.OK, 5, "", Nothing, Nothing)
        End Try
    End Sub

    Public Function Tabela_Select(Kolumny As String, Tabela As String, Warunek As String, Sortowanie As String, Czy_Distinct As Boolean, Limit As Integer) As DataTable
        Dim Adapter = Fabryka.CreateDataAdapter()
        Adapter.SelectCommand = Baza.CreateCommand()
        ' An empty Warunek or Sortowanie leaves out its clause. For example, ("*", "t", "a = 1",
        ' "") gives "select * from t where a = 1".
        Adapter.SelectCommand.CommandText = "select " & Kolumny & " from " & Tabela & If(Warunek <> "", " where " & Warunek, "") & If(Sortowanie <> "", " order by " & Sortowanie, "")
        Tabela_Select = New DataTable
        ' The connection is already open, so Fill leaves it open after reading.
        Adapter.Fill(Tabela_Select)
    End Function

    Public Sub JK_Powiedz(Czy_Zajety As Boolean)
        Application.UseWaitCursor = Czy_Zajety
        ' DoEvents lets the cursor change show before the caller's work blocks the UI thread.
        Application.DoEvents()
    End Sub

    ' A modal message; "|" starts a new line. With Sekundy > 0 it closes by itself with Wynik_Domyslny.
    Public Function JK_Komunikat(Tlo As JK_Funkcje_Graficzne._Tlo, Ikona As JK_Funkcje_Graficzne._Ikona, Tytul As String, Tekst As String, Tekst_Dodatkowy As String, Przycisk As JK_Funkcje_Graficzne._Button_Ikona, Tekst_Przycisku As String, Wlasciciel As Form, Czy_Na_Wierzchu As Boolean, Numer_Komunikatu As Integer, Wynik_Domyslny As DialogResult, Sekundy As Integer, Tekst_Stopki As String, Obraz As Image, Czcionka As Font) As DialogResult
        Dim Okno As New Form With {.Text = If(Tytul = "", Application.ProductName, Tytul), .TopMost = Czy_Na_Wierzchu, .ClientSize = New Size(400, 180), .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
        If Tlo = JK_Funkcje_Graficzne._Tlo.Blad Then Okno.BackColor = Color.MistyRose
        If Ikona = JK_Funkcje_Graficzne._Ikona.Inf Then Okno.Controls.Add(New PictureBox With {.Image = SystemIcons.Information.ToBitmap, .Location = New Point(10, 10), .Size = New Size(32, 32)})
        Okno.Controls.Add(New Label With {.Name = "Tekst", .Text = Tekst.Replace("|", vbCrLf), .Location = New Point(50, 10), .Size = New Size(340, 125)})
        If Przycisk = JK_Funkcje_Graficzne._Button_Ikona.OK Then Okno.AcceptButton = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(315, 145), .Parent = Okno}
        ' Interval must be positive, so it is at least 1000 ms. For example, 5 seconds give 5000
        ' ms, while 0 gives 1000 ms with the timer switched off.
        Using Zegar As New Timer With {.Interval = Math.Max(Sekundy, 1) * 1000, .Enabled = Sekundy > 0}
            AddHandler Zegar.Tick, Sub()
                                       ' The timer is stopped first so it fires only once. Setting
                                       ' DialogResult closes the dialog, and ShowDialog then
                                       ' returns Wynik_Domyslny.
                                       Zegar.Stop()
                                       Okno.DialogResult = Wynik_Domyslny
                                   End Sub
            JK_Komunikat = Okno.ShowDialog(Wlasciciel)
        End Using
        ' ShowDialog does not dispose the form when it closes.
        Okno.Dispose()
    End Function

    Public Sub Form_Status_Kasuj_Poprzedne_Statusy()
        Form_Status_Zamknij_Okno()
        Form_Status_Bledow = 0
        Form_Status_Ostrzezen = 0
    End Sub

    ' Adds a line to the status window: "#C" marks an error (red), "#P" a warning (orange).
    Public Sub Form_Status_Dodaj_Opis(Opis As String, Czy_Pogrubiony As Boolean, Plik As String, Czy_Nowa_Linia As Boolean, Czy_Czas As Boolean)
        ' Closing the window by hand disposes it, so it is created again here.
        If Okno_Statusu Is Nothing OrElse Okno_Statusu.IsDisposed Then
            Okno_Statusu = New Form With {.Text = "Status", .Size = New Size(500, 300)}
            Opisy_Statusu = New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .Parent = Okno_Statusu}
            Okno_Statusu.Show()
        End If
        ' The colour is set at the insertion point before AppendText, so it applies only to the
        ' new line.
        Opisy_Statusu.SelectionColor = Color.Black
        If Opis.StartsWith("#C") Then
            Form_Status_Bledow += 1
            Opisy_Statusu.SelectionColor = Color.Red
            Zapisz_Blad_Do_Logu(Opis.Substring(2))
        ElseIf Opis.StartsWith("#P") Then
            Form_Status_Ostrzezen += 1
            Opisy_Statusu.SelectionColor = Color.DarkOrange
        End If
        ' Any leading # drops two characters, so "#CBrak" shows "Brak". Only #C and #P change the
        ' colour or the counters.
        Opisy_Statusu.AppendText(If(Opis.StartsWith("#"), Opis.Substring(2), Opis) & vbLf)
        Application.DoEvents()
    End Sub

    Public Sub Form_Status_Zamknij_Okno()
        If Okno_Statusu IsNot Nothing Then Okno_Statusu.Close()
        ' Cleared so that the next Form_Status_Dodaj_Opis opens a new window.
        Okno_Statusu = Nothing
    End Sub

    ' Logs into the ERP as the operator of the config (OPT_Operator, OPT_Haslo) in the company OPT_Firma.
    Public Function JK_CDN_Logowanie_OPT(Moduly As String, Wlasciciel As Form, Aplikacja As CDNBase.Application, ByRef Login As CDNBase.Login, Czy_Cicho As Boolean, Firma As String, Czy_Ponownie As Boolean) As Boolean
        Try
            With ConfigurationManager.AppSettings
                Login = Aplikacja.Login(.Item("OPT_Operator"), .Item("OPT_Haslo"), .Item("OPT_Firma"))
            End With
            Return True
        Catch ex As Exception
            ' A failed login goes to the status window as an error and adds one to
            ' Form_Status_Bledow.
            Form_Status_Dodaj_Opis("#CNie udało się zalogować: " & ex.Message, False, "", False, False)
            Return False
        End Try
    End Function

    Public Sub JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(Dokument As CDNHlmn.DokumentHaMag, Wlasciciel As Form, Czy_Cicho As Boolean, Atrybuty As List(Of JK_Struktury.Atrybuty_Class.Atrybut), Forma As Form, Czy_Zapisz As Boolean)
        For Each Atrybut In Atrybuty
            Dokument.Atrybuty(Atrybut.Kod) = Atrybut.Wartosc
        Next
    End Sub

    Public Sub Wylogowanie(Wlasciciel As Form, Czy_Cicho As Boolean)
        JK_OPT_Sesja = Nothing
        JK_OPT_Login = Nothing
    End Sub
End Module

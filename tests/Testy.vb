Imports System.IO
Imports Npgsql
Imports JK_Oznaczenie_FA

Public Class Testy
    Private Operatorzy_Oryginal As String
    ''' <summary>
    ''' The operators file that each test restores afterwards.
    ''' </summary>
    Private ReadOnly Plik_Operatorow As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "Operatorzy.xml")

    ''' <summary>
    ''' Runs one statement on the "Firma" connection and returns the first column of the first row,
    ''' or Nothing if there is no row.
    ''' </summary>
    Private Function Sql(Tekst As String) As Object
        Using Baza As New NpgsqlConnection(Configuration.ConfigurationManager.ConnectionStrings("Firma").ConnectionString), Polecenie As New NpgsqlCommand(Tekst, Baza)
            Baza.Open()
            Return Polecenie.ExecuteScalar()
        End Using
    End Function

    ' Runs Akcja once on the first visible window of type T (that meets Warunek, if given), as a user answering it.
    Private Sub Po_Otwarciu(Of T As Form)(Akcja As Action(Of T), Optional Warunek As Func(Of T, Boolean) = Nothing)
        ' Ticks run on the UI thread even while a modal dialog's loop is running. This must
        ' therefore be set up before the call that shows the window, since ShowDialog blocks that
        ' call.
        Dim Zegar As New Timer With {.Interval = 100}
        AddHandler Zegar.Tick, Sub()
                                   Dim Okno = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(F) F.Visible AndAlso (Warunek Is Nothing OrElse Warunek(F)))
                                   If Okno Is Nothing Then Return
                                   ' Disposed before Akcja runs so that later ticks cannot run it
                                   ' again, even if Akcja opens another window of the same type.
                                   Zegar.Dispose()
                                   Akcja(Okno)
                               End Sub
        Zegar.Start()
    End Sub

    Private Function Pole(Okno As Form, Nazwa As String) As Control
        ' Searches child controls at every depth; if nothing matches, (0) throws.
        Return Okno.Controls.Find(Nazwa, True)(0)
    End Function

    Private Sub Zaloguj(Operator_ As String, Haslo As String)
        Po_Otwarciu(Of JK_Form_Logowanie)(Sub(Logowanie)
                                              ' Selecting the item raises SelectedIndexChanged,
                                              ' which sets Wybrany_Operator.
                                              Logowanie.Lista_Operatorow.SelectedItem = Operator_
                                              Logowanie.TextBox_Haslo.Text = Haslo
                                              Logowanie.Button_OK.PerformClick()
                                          End Sub)
    End Sub

    ' Starts the program as its start does: a new Form1, shown.
    Private Function Uruchom() As Form1
        ' These module lists outlive a test, so they are emptied to start Form1 as a fresh process
        ' would.
        MyApp_Par_Dodatkowe.Clear()
        Operatorzy_Parametry.Clear()
        ' The login window that opens during startup is answered by a Zaloguj or Po_Otwarciu call
        ' set up beforehand.
        Uruchom = New Form1
        Uruchom.Show()
    End Function

    Private Sub Skanuj(Forma As Form1, Kod As String)
        Dim Szukaj = Pole(Forma, "TextBox_Szukaj")
        Szukaj.Text = Kod
        ' Calls the protected OnKeyDown with Enter through reflection. The call dispatches to the
        ' text box's override, so it acts as if a scanner ended the code with Enter.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Szukaj, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ' Scans the code and returns the text of the message window, which closes by itself.
    Private Function Skanuj_Z_Komunikatem(Forma As Form1, Kod As String) As String
        Dim Tekst As String = Nothing
        ' Set up before scanning, because the modal message keeps Skanuj from returning until the
        ' message closes itself. Only the message window has a child named Tekst.
        Po_Otwarciu(Of Form)(Sub(Komunikat) Tekst = Pole(Komunikat, "Tekst").Text, Function(F) F.Controls.ContainsKey("Tekst"))
        Skanuj(Forma, Kod)
        Return Tekst
    End Function

    Private Function Czy_Okno_Statusu() As Boolean
        Return Application.OpenForms.OfType(Of Form).Any(Function(F) F.Text = "Status")
    End Function

    ' Mono keeps the config that it read and does not refresh it, so the test changes that copy.
    Private Sub Ustaw_Firme(Firma As String)
        Dim Konfiguracje = GetType(Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim Konfiguracja As Configuration.Configuration = Konfiguracje.GetType().GetProperty("Configuration", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Konfiguracje)
        ' Only this process's loaded copy changes; the config file stays as it was, and the
        ' setting must already exist.
        Konfiguracja.AppSettings.Settings("OPT_Firma").Value = Firma
    End Sub

    <OneTimeSetUp>
    Public Sub Zapamietaj_Operatorow()
        ' Read once, so Sprzataj can restore the file after tests that add operators or change
        ' passwords.
        Operatorzy_Oryginal = File.ReadAllText(Plik_Operatorow)
    End Sub

    <SetUp>
    Public Sub Przygotuj()
        ' Deletes the whole key tree, with no error if it is missing, then chooses the list login
        ' that Zaloguj drives.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JK_Bibliotekax_4", False)
        JK_Rejestry.Rejestr_Zapisz("Czy logowanie w formie kafelek", "Nie")
        _Czy_Wersja_Demo = False
        ' The tests expect documents 1 (29 days old) and 5 (today) to be found and document 3 (31
        ' days old) not to be found. Document 2, with trn_bufor 1, is expected to be in the
        ' buffer, and document 4, with trn_bufor 2, to be cancelled.
        Sql("truncate cdn.tranag, cdn.atrybuty; insert into cdn.tranag (trn_trnid, trn_numerpelny, trn_nrlistuprzewozowego, trn_datadok, trn_bufor) values " &
            "(1, 'FA/1/2026', 'LP1', localtimestamp - interval '29 days', 0), (2, 'FA/2/2026', 'LP2', localtimestamp, 1), (3, 'FA/3/2026', 'LP3', localtimestamp - interval '31 days', 0), (4, 'FA/4/2026', 'LP4', localtimestamp, 2), (5, 'FA/5/2026', 'LP5', localtimestamp, 0)")
    End Sub

    <TearDown>
    Public Sub Sprzataj()
        ' Closing the status window means Czy_Okno_Statusu starts False in the next test.
        Form_Status_Zamknij_Okno()
        File.WriteAllText(Plik_Operatorow, Operatorzy_Oryginal)
    End Sub

    <Test>
    Public Sub Start_Bez_Bazy_Mowi_Dlaczego_I_Konczy_Program()
        Dim Katalog = Path.Combine(Path.GetTempPath(), "jk_start_bez_bazy")
        Directory.CreateDirectory(Katalog)
        For Each Plik In Directory.GetFiles(TestContext.CurrentContext.TestDirectory)
            File.Copy(Plik, Path.Combine(Katalog, Path.GetFileName(Plik)), True)
        Next
        ' The program runs from a copy, with a config named after its executable and the database
        ' port changed to 1, so its connection fails.
        File.WriteAllText(Path.Combine(Katalog, "JKOznaczenieFA.exe.config"), File.ReadAllText(Path.Combine(Katalog, "Testy.dll.config")).Replace("Port=5433", "Port=1"))
        ' Removes the log of an earlier run, so only this run's entry can satisfy the check. A
        ' missing file is not an error.
        File.Delete(Path.Combine(Katalog, "Bledy.log"))
        Using Program = Process.Start("mono", """" & Path.Combine(Katalog, "JKOznaczenieFA.exe") & """")
            ' True only if the program ends by itself within 60 seconds.
            Assert.IsTrue(Program.WaitForExit(60000))
        End Using
        StringAssert.Contains("Brak połączenia z bazą firmy", File.ReadAllText(Path.Combine(Katalog, "Bledy.log")))
    End Sub

    <Test>
    Public Sub Logowanie_Odrzuca_Bledne_Haslo_I_Pokazuje_Operatora()
        Dim Odrzucone As Boolean
        Po_Otwarciu(Of JK_Form_Logowanie)(Sub(Logowanie)
                                              Logowanie.TextBox_Haslo.Text = "zle"
                                              Logowanie.Button_OK.PerformClick()
                                              ' If the form is still visible and has no
                                              ' DialogResult, the wrong password was refused.
                                              Odrzucone = Logowanie.Visible AndAlso Logowanie.DialogResult = DialogResult.None
                                              ' A new Zaloguj is queued because the timer that is
                                              ' running this handler is already disposed.
                                              Zaloguj("ADMIN", "")
                                          End Sub)
        Using Forma = Uruchom()
            Assert.IsTrue(Odrzucone)
            Assert.AreEqual("ADMIN", Pole(Forma, "Label_Operator").Text)
            ' Available is used because Visible is False for the items of a drop-down that is not
            ' open.
            Assert.IsTrue(Forma.TSMI_Operatorzy.Available And Forma.TSMI_Konfiguracja.Available)
        End Using
    End Sub

    <Test>
    Public Sub Skan_Dodaje_Dokument_Po_Numerze_Bez_Prefiksu()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            Skanuj(Forma, "Numer dokumentu:FA/1/2026")
            Dim Wiersz = Forma.DGV_Dok.Rows(0)
            ' The date is expected 29 days back in yyyy-MM-dd format. The EAN128 column is
            ' expected to hold the number with the "Numer dokumentu:" prefix removed.
            Assert.AreEqual({1, "FA/1/2026", Format(Now.AddDays(-29), "yyyy-MM-dd"), "FA/1/2026"}, {Wiersz.Cells("DGV_DokumentID").Value, Wiersz.Cells("DGV_Dokument").Value, Wiersz.Cells("DGV_Data").Value, Wiersz.Cells("DGV_Dok_EAN128").Value})
        End Using
    End Sub

    <Test>
    Public Sub Skan_Po_Liscie_Przewozowym_I_Odmowy_Z_Komunikatem()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            Skanuj(Forma, "LP5")
            Assert.AreEqual("FA/5/2026", Forma.DGV_Dok.Rows(0).Cells("DGV_Dokument").Value)
            ' Each refusal shows a message and adds no row, so only the LP5 row remains.
            StringAssert.Contains("Nie znaleziono dokumentu:" & vbCrLf & vbCrLf & "FA/3/2026", Skanuj_Z_Komunikatem(Forma, "FA/3/2026"))
            StringAssert.Contains("jest w buforze", Skanuj_Z_Komunikatem(Forma, "FA/2/2026"))
            StringAssert.Contains("jest anulowany", Skanuj_Z_Komunikatem(Forma, "LP4"))
            Assert.AreEqual(1, Forma.DGV_Dok.Rows.Count)
        End Using
    End Sub

    <Test>
    Public Sub Lista_Usuwa_Zaznaczony_I_Wszystkie()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            Skanuj(Forma, "FA/1/2026")
            Skanuj(Forma, "FA/5/2026")
            ' Row 0 is FA/1/2026, so Kasuj is expected to leave FA/5/2026 first.
            Forma.DGV_Dok.Rows(0).Selected = True
            Assert.IsTrue(Forma.Button_Kasuj.Enabled And Forma.Button_Zapisz.Enabled)
            Forma.Button_Kasuj.PerformClick()
            Assert.AreEqual("FA/5/2026", Forma.DGV_Dok.Rows(0).Cells("DGV_Dokument").Value)
            Pole(Forma, "TextBox_Szukaj").Text = "FA"
            Forma.Button_Wyczysc.PerformClick()
            Assert.AreEqual("", Pole(Forma, "TextBox_Szukaj").Text)
            Forma.Button_Kasuj_All.PerformClick()
            Assert.AreEqual(0, Forma.DGV_Dok.Rows.Count)
        End Using
    End Sub

    <Test>
    Public Sub Zapis_Stawia_Oba_Atrybuty_Na_Kazdym_Dokumencie()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            Skanuj(Forma, "FA/1/2026")
            Skanuj(Forma, "FA/5/2026")
            Forma.Button_Zapisz.PerformClick()
            ' Both documents get attribute 1 with the operator name, plus attribute 2. The query
            ' shows only attribute 1's value, which gives 1:1=ADMIN;1:2;5:1=ADMIN;5:2.
            Assert.AreEqual("1:1=ADMIN;1:2;5:1=ADMIN;5:2", Sql("select string_agg(trn_trnid || ':' || kod || case kod when '1' then '=' || wartosc else '' end, ';' order by trn_trnid, kod) from cdn.atrybuty"))
            ' Attribute 2 is expected to hold a timestamp within one minute of now.
            Assert.Less(Math.Abs((CDate(Sql("select wartosc from cdn.atrybuty where trn_trnid = 5 and kod = '2'")) - Now).TotalMinutes), 1)
            Assert.IsFalse(Czy_Okno_Statusu())
            Assert.AreEqual(0, Forma.DGV_Dok.Rows.Count)
        End Using
    End Sub

    <Test>
    Public Sub Zapis_Bez_Firmy_W_Konfiguracji_Lub_W_Wersji_Demo_Nic_Nie_Pisze()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            ' A company name with no connection string is expected to make saving report exactly
            ' one error in the status window.
            Ustaw_Firme("Brak")
            Try
                Skanuj(Forma, "FA/1/2026")
                Forma.Button_Zapisz.PerformClick()
                Assert.IsTrue(Czy_Okno_Statusu())
                Assert.AreEqual(1, Form_Status_Bledow)
            Finally
                ' Restored in Finally so that a failed assertion does not leave later tests using
                ' the wrong company.
                Ustaw_Firme("Firma")
            End Try
            ' In demo mode, saving is expected to keep the row and write no attributes.
            _Czy_Wersja_Demo = True
            Forma.Button_Zapisz.PerformClick()
            Assert.AreEqual("FA/1/2026", Forma.DGV_Dok.Rows(0).Cells("DGV_Dokument").Value)
            Assert.AreEqual(0, Sql("select count(*) from cdn.atrybuty"))
        End Using
    End Sub

    <Test>
    Public Sub Administrator_Dodaje_Operatora_Ktory_Loguje_Sie_Po_Wylogowaniu()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            ' Set up before the click because the operators window is modal. The values fill
            ' Nazwa, Haslo, ParamT_1 and ParamT_2, in that order.
            Po_Otwarciu(Of Form_Operatorzy)(Sub(Operatorzy)
                                                Operatorzy.Tabela.Rows.Add("KURIER", "k", "Nie", "Tak")
                                                Operatorzy.Button_Zapisz.PerformClick()
                                            End Sub)
            Forma.TSMI_Operatorzy.PerformClick()
            Skanuj(Forma, "FA/1/2026")
            Pole(Forma, "TextBox_Szukaj").Text = "FA"
            Zaloguj("KURIER", "k")
            ' After logging out and back in as KURIER, the options menu items are expected to be
            ' hidden, and both the list and the search box emptied.
            Forma.Button_Wyloguj.PerformClick()
            Assert.AreEqual("KURIER", Pole(Forma, "Label_Operator").Text)
            Assert.IsFalse(Forma.TSMI_Operatorzy.Available Or Forma.TSMI_Konfiguracja.Available)
            Assert.AreEqual(0, Forma.DGV_Dok.Rows.Count)
            Assert.AreEqual("", Pole(Forma, "TextBox_Szukaj").Text)
        End Using
    End Sub

    <Test>
    Public Sub Zmiana_Hasla_Obowiazuje_Przy_Nastepnym_Logowaniu()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            ' The InputBox is found by its title, and its first text box receives the new
            ' password.
            Po_Otwarciu(Of Form)(Sub(Pytanie)
                                     Pytanie.Controls.OfType(Of TextBox)().First().Text = "nowe"
                                     Pytanie.AcceptButton.PerformClick()
                                 End Sub, Function(F) F.Text = "Zmiana hasła")
            Forma.TSMI_ZmianaHasla.PerformClick()
            Dim Stare_Odrzucone As Boolean
            Po_Otwarciu(Of JK_Form_Logowanie)(Sub(Logowanie)
                                                  ' Tries an empty password, the old one, for the
                                                  ' preselected first operator; the form staying
                                                  ' visible means the password was refused.
                                                  Logowanie.Button_OK.PerformClick()
                                                  Stare_Odrzucone = Logowanie.Visible
                                                  Zaloguj("ADMIN", "nowe")
                                              End Sub)
            Forma.Button_Wyloguj.PerformClick()
            Assert.IsTrue(Stare_Odrzucone)
            Assert.AreEqual("ADMIN", Pole(Forma, "Label_Operator").Text)
        End Using
    End Sub

    <Test>
    Public Sub Konfiguracja_Obowiazuje_Po_Ponownym_Uruchomieniu()
        Zaloguj("ADMIN", "")
        Using Forma = Uruchom()
            Po_Otwarciu(Of Form_Konfiguracja)(Sub(Konfiguracja)
                                                  For Each Wiersz As DataGridViewRow In Konfiguracja.Siatka.Rows
                                                      ' Turns on the tile login and sets KOD: as the text
                                                      ' to skip in scanned codes.
                                                      If Wiersz.Cells(0).Value = "Czy logowanie w formie kafelek" Then Wiersz.Cells(1).Value = "Tak"
                                                      If Wiersz.Cells(0).Value = "Pomijaj tekst w zeskanownym kodzie" Then Wiersz.Cells(1).Value = "KOD:"
                                                  Next
                                                  Konfiguracja.Button_Zapisz.PerformClick()
                                              End Sub)
            Forma.TSMI_Konfiguracja.PerformClick()
        End Using
        ' The tile login is expected at the next start. The tile is found by its Name, which is
        ' the operator's name, and clicking it selects ADMIN.
        Po_Otwarciu(Of JK_Form_Logowanie_Kafelki)(Sub(Kafelki)
                                                      CType(Pole(Kafelki, "ADMIN"), Button).PerformClick()
                                                      Kafelki.Button_OK.PerformClick()
                                                  End Sub)
        Using Forma = Uruchom()
            ' KOD: is expected to be skipped, leaving FA/5/2026.
            Skanuj(Forma, "KOD:FA/5/2026")
            Assert.AreEqual("FA/5/2026", Forma.DGV_Dok.Rows(0).Cells("DGV_Dokument").Value)
        End Using
    End Sub
End Class

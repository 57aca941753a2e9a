' Collects warehouse documents into a grid by scanned or typed number, then stamps each listed
' document with two attributes, the current date-time and the logged-in operator, through the
' CDNBase/CDNHlmn objects. The constructor registers the settings and opens the connection, and
' Form1_Load then reads those settings back and requires a login. TextBox_Szukaj feeds
' Szukaj_Dokument on Enter, which appends matching documents to DGV_Dok with their ID in a
' hidden-style column. Button_Zapisz later reads that ID per row to open and update each document.
' Most handlers end by selecting and focusing TextBox_Szukaj so the next scan goes there.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.JK_Module1

Public Class Form1
    Private _Application As CDNBase.Application = New CDNBase.Application
    ''' <summary>
    ''' Chooses between the plain and the tile login form. It is read once in Form1_Load and reused
    ''' by Button_Wyloguj.
    ''' </summary>
    Private Czy_Logowanie_Kafelki As Boolean = False
    ''' <summary>
    ''' Set from the second login parameter after each login. It is False when that parameter is
    ''' "TAK".
    ''' </summary>
    Private Szukaj_Po_NrPelny As Boolean = True

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Dodaj wszelkie dodatkowe instrukcje inicjowania po wywołaniu metody InitializeComponent().
        ' These register parameters with their defaults. The values are read back by name in
        ' Form1_Load, so the names must match exactly.
        JK_Module1.MyApp_Par_Dodatkowe.AddNew("Kod atrybutu zawierającego nazwę operatora", "1")
        JK_Module1.MyApp_Par_Dodatkowe.AddNew("Kod atrybutu zawierającego datę wywozu", "2")
        JK_Module1.MyApp_Par_Dodatkowe.AddNew("Czy logowanie w formie kafelek", "Tak", "", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ComboBox, {"Tak", "Nie"})
        JK_Module1.MyApp_Par_Dodatkowe.AddNew("Pomijaj tekst w zeskanownym kodzie", "Numer dokumentu:")
        JK_Module1.MyApp_Par_Dodatkowe.AddNew("Szukaj w dokumentach wstecz dni", "30")

        ' The order of these entries sets which parameter each one is.
        Operatorzy_Parametry.Add("Czy operator jest administratorem <Tak / Nie>")
        Operatorzy_Parametry.Add("Czy operator jest kurierem <Tak/Nie>")

        _Bledy_Do_Logu = True

        ' If the connection step leaves Tag equal to False, the process ends before the form is
        ' ever shown.
        Ustal_Connection(Me, True, "KB;KP", True)
        If Me.Tag = False Then End

    End Sub

    ''' <summary>
    ''' Stays True until Form1_Load has finished.
    ''' </summary>
    Private _load As Boolean = True

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        SS_Dolny.Visible = True
        SS_Gorny.Visible = True

        _Czy_Wersja_Demo = _Czy_Wersja_Demo
        Application.DoEvents()


        ' The value is compared case-insensitively after trimming, so " tak " also picks the tile
        ' login.
        Czy_Logowanie_Kafelki = JK_Rejestry.Rejestr_Odczytaj("Czy logowanie w formie kafelek", False).ToString.Trim.ToUpper = "TAK"

        ' Declared As Object, so its members are bound at run time. Both form types must expose
        ' Label_Group, TextBox_Haslo and Wybrany_Operator.
        Dim Logowanie As Object
        If Not Czy_Logowanie_Kafelki Then
            Logowanie = New JK_Bibliotekax_4.JK_Form_Logowanie
        Else
            Logowanie = New JK_Bibliotekax_4.JK_Form_Logowanie_Kafelki
        End If
        Logowanie.Label_Group.Text = "Logowanie do " & My.Application.Info.AssemblyName
        Logowanie.TextBox_Haslo.Focus()
        ' Any result other than OK, such as closing the dialog, ends the whole application.
        If Logowanie.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then End

        ' Operator management and configuration menus are shown only when the first login
        ' parameter is "TAK". Password change is always offered.
        TSMI_Operatorzy.Visible = Logowanie_ParamT_1.Trim.ToUpper = "TAK"
        TSMI_ZmianaHasla.Visible = True
        TSMI_Konfiguracja.Visible = Logowanie_ParamT_1.Trim.ToUpper = "TAK"

        If Logowanie_ParamT_2.Trim.ToUpper = "TAK" Then
            Szukaj_Po_NrPelny = False
        Else
            Szukaj_Po_NrPelny = True
        End If

        Label_Operator.Text = Logowanie.Wybrany_Operator

        ' These hold attribute codes, not values. Button_Zapisz writes the date and operator name
        ' under them.
        Wywoz_kto = JK_Rejestry.Rejestr_Odczytaj("Kod atrybutu zawierającego nazwę operatora", False)
        Wywoz_data = JK_Rejestry.Rejestr_Odczytaj("Kod atrybutu zawierającego datę wywozu", False)

        PomijajTekst = JK_Rejestry.Rejestr_Odczytaj("Pomijaj tekst w zeskanownym kodzie", False).ToString.Trim
        ' The text is converted to Integer on assignment. With the default "30", Szukaj_Dokument
        ' filters on Trn_DataDok >= getdate() - 30, which is the last 30 days.
        SzukajOdDaty = JK_Rejestry.Rejestr_Odczytaj("Szukaj w dokumentach wstecz dni", False).ToString.Trim

        _load = False
        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Dim Wywoz_kto As String
    Dim Wywoz_data As String
    Dim PomijajTekst As String = ""
    Dim SzukajOdDaty As Integer = 0

    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click
        ' In demo mode nothing is written. The handler only returns focus to the search box.
        If _Czy_Wersja_Demo = False Then
            JK_Powiedz(True)

            Me.Button_Zapisz.Enabled = False

            TS_ProgressBar.Visible = True
            TSL_Status.Visible = True
            TSL_Status.Text = "Rozpoczynam zapis atrybutów..."

            Form_Status_Kasuj_Poprzedne_Statusy()

            ' The grid is processed only if this separate login succeeds. After a failed login the
            ' button is re-enabled without any save.
            If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) Then
                Try
                    For Each row As DataGridViewRow In DGV_Dok.Rows
                        ' Each row gets its own session and Save. If an exception occurs mid-loop,
                        ' earlier rows keep their stored attributes while all rows stay in the
                        ' grid.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Dim Dokumenty_HA_Mag As CDNHlmn.DokumentyHaMag = JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag", Nothing)
                        ' The document is looked up by the ID that Szukaj_Dokument stored in the
                        ' DGV_DokumentID cell.
                        Dim Dokument_HA_Mag As CDNHlmn.DokumentHaMag = Dokumenty_HA_Mag(" Trn_TrnID = " & row.Cells("DGV_DokumentID").Value)

                        Dim Atrybuty As New JK_Struktury.Atrybuty_Class
                        Dim Atrybut As New JK_Struktury.Atrybuty_Class.Atrybut
                        With Atrybut
                            .Kod = Wywoz_data
                            ' The timestamp is taken separately for each row, so rows saved later
                            ' carry a later time.
                            .Wartosc = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                        End With

                        Atrybuty.DodajAtrybut(Atrybut)

                        Atrybut = New JK_Struktury.Atrybuty_Class.Atrybut
                        With Atrybut
                            .Kod = Wywoz_kto
                            ' The operator value is whatever Label_Operator shows, as set by the
                            ' most recent login.
                            .Wartosc = Label_Operator.Text
                        End With

                        Atrybuty.DodajAtrybut(Atrybut)
                        JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(Dokument_HA_Mag, Nothing, False, Atrybuty.Atrybuty, Me, False)

                        JK_OPT_Sesja.Save()
                        Application.DoEvents()
                        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                        Application.DoEvents()
                    Next
                    ' The list is cleared only when every row was saved; otherwise it stays for another try.
                    DGV_Dok.Rows.Clear()
                    TSL_Status_Ustaw_Ikone(My.Resources.Resources.META_ZIELONA_16x16, False, False)
                Catch ex As Exception
                    TSL_Status_Ustaw_Ikone(My.Resources.Resources.Uwaga_16x16_czerwone, False, False)
                    Form_Status_Dodaj_Opis("#CBlad! => " & ex.Message, False, "", False, False)
                End Try
                Wylogowanie(Nothing, False)
                TS_ProgressBar.Visible = False
                TSL_Status.Visible = True
                TSL_Status.Text = "Koniec zapisu atrybutów."
            End If

            Me.Button_Zapisz.Enabled = True


            Form_Status_Dodaj_Opis("Koniec zapisu atrybutów.", False, "", False, False)
            JK_Powiedz(False)

            ' The status window closes on its own only when no warnings and no errors were
            ' counted. Otherwise it stays open for the user to read.
            If Form_Status_Ostrzezen = 0 And Form_Status_Bledow = 0 Then Form_Status_Zamknij_Okno()
        End If

        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub Button_Wyloguj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Wyloguj.Click

        ' Clearing the list first means documents scanned by the previous operator cannot be saved
        ' under the next operator's name.
        Button_Kasuj_All.PerformClick()

        Me.TextBox_Szukaj.Text = ""

        Me.Button_Kasuj.Enabled = False
        Me.Button_Zapisz.Enabled = False

        Application.DoEvents()

        Dim Logowanie As Object
        If Not Czy_Logowanie_Kafelki Then
            Logowanie = New JK_Bibliotekax_4.JK_Form_Logowanie
        Else
            Logowanie = New JK_Bibliotekax_4.JK_Form_Logowanie_Kafelki
        End If
        Logowanie.Label_Group.Text = "Logowanie do " & My.Application.Info.AssemblyName
        Logowanie.TextBox_Haslo.Focus()
        ' The registry settings are not re-read here. Only the menus, the search flag and the
        ' operator label are refreshed from the new login.
        If Logowanie.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then End

        TSMI_Operatorzy.Visible = Logowanie_ParamT_1.Trim.ToUpper = "TAK"
        TSMI_ZmianaHasla.Visible = True
        TSMI_Konfiguracja.Visible = Logowanie_ParamT_1.Trim.ToUpper = "TAK"

        If Logowanie_ParamT_2.Trim.ToUpper = "TAK" Then
            Szukaj_Po_NrPelny = False
        Else
            Szukaj_Po_NrPelny = True
        End If
        Label_Operator.Text = Logowanie.Wybrany_Operator

    End Sub

    Private Sub Button_Kasuj_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Kasuj_All.Click
        DGV_Dok.Rows.Clear()
        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub Button_Kasuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Kasuj.Click
        ' Only the row of the first selected cell is removed, even if cells in several rows are
        ' selected.
        If DGV_Dok.SelectedCells.Count > 0 Then DGV_Dok.Rows.RemoveAt(DGV_Dok.SelectedCells(0).RowIndex)
        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub Button_Wyczysc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Wyczysc.Click
        Me.TextBox_Szukaj.Text = ""
        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub TextBox_Szukaj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox_Szukaj.KeyDown
        ' Insert is swallowed so it cannot switch the text box into overwrite mode while scanning.
        If e.KeyCode = Keys.Insert Then
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            Szukaj_Dokument()
        End If

    End Sub

    Private Sub DGV_Dok_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_Dok.KeyDown
        ' Navigation keys keep focus in the grid. Any other key, such as a scanner's first
        ' character, sends focus back to the search box.
        If e.KeyCode <> Keys.Down And e.KeyCode <> Keys.Up And e.KeyCode <> Keys.PageDown And e.KeyCode <> Keys.PageUp Then

            TextBox_Szukaj.SelectAll()
            TextBox_Szukaj.Focus()
        End If
    End Sub

    Private Sub Szukaj_Dokument()
        Dim DT_Optimy As DataTable
        Dim szukaj As String = Me.TextBox_Szukaj.Text.Trim
        Dim Row As Integer

        If PomijajTekst.Trim <> "" Then
            ' Strips a scanner prefix. With the default "Numer dokumentu:", the input "Numer
            ' dokumentu:FA/15" becomes "FA/15".
            szukaj = szukaj.Replace(PomijajTekst, "")
        End If

        ' Single quotes are doubled to keep the SQL literal intact. The text may match either the
        ' full document number or the waybill number.
        DT_Optimy = Tabela_Select("Trn_TrnID, Trn_NumerPelny, TrN_NrListuPrzewozowego, Trn_DataDok, Trn_Bufor", "cdn.Tranag", " Trn_DataDok >= getdate() - " & SzukajOdDaty & " and (Trn_NumerPelny = '" & szukaj.Trim.Replace("'", "''") & "' or TrN_NrListuPrzewozowego = '" & szukaj.Trim.Replace("'", "''") & "')", "", False, 0)

        ' Only the first returned row is used, even when several documents match.
        If DT_Optimy.Rows.Count > 0 Then
            ' Only documents with Trn_Bufor equal to 0 are added. A value of 1 gives the buffered
            ' message, and any other value gives the cancelled message.
            If DT_Optimy.Rows(0)("Trn_Bufor") = 0 Then
                Row = DGV_Dok.Rows.Add(1)
                DGV_Dok.Rows(Row).Cells("DGV_Dokument").Value = DT_Optimy.Rows(0)("Trn_NumerPelny")
                DGV_Dok.Rows(Row).Cells("DGV_DokumentID").Value = DT_Optimy.Rows(0)("Trn_TrnID")
                DGV_Dok.Rows(Row).Cells("DGV_Data").Value = Format(DT_Optimy.Rows(0)("Trn_DataDok"), "yyyy-MM-dd")
                ' The cleaned scanned text is kept next to the document number it resolved to.
                DGV_Dok.Rows(Row).Cells("DGV_Dok_EAN128").Value = szukaj.Trim

                DGV_Dok.FirstDisplayedScrollingRowIndex = Row
                DGV_Dok.Rows(Row).Selected = True
            Else
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Blad, JK_Funkcje_Graficzne._Ikona.Inf, "", "|" & "|" & "Dokument " & szukaj.Trim & "|" & "| jest " & IIf(DT_Optimy.Rows(0)("Trn_Bufor") = 1, "w buforze", "anulowany") & ", nie dodam go do listy!", "", JK_Funkcje_Graficzne._Button_Ikona.OK, "", Nothing, True, -1, DialogResult.OK, 3, "", Nothing, Nothing)
            End If
        Else
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Blad, JK_Funkcje_Graficzne._Ikona.Inf, "", "|" & "|" & "Nie znaleziono dokumentu:" & "|" & "|" & szukaj.Trim, "", JK_Funkcje_Graficzne._Button_Ikona.OK, "", Nothing, True, -1, DialogResult.OK, 3, "", Nothing, Nothing)
        End If
        ' The box is emptied whether or not a document was found, ready for the next scan.
        TextBox_Szukaj.Text = ""

        TextBox_Szukaj.SelectAll()
        TextBox_Szukaj.Focus()
    End Sub

    Private Sub DGV_Dok_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Dok.SelectionChanged
        ' Save is enabled only while something is selected, although it processes every row in the
        ' grid, not just the selection.
        Me.Button_Kasuj.Enabled = DGV_Dok.SelectedCells.Count > 0
        Me.Button_Zapisz.Enabled = DGV_Dok.SelectedCells.Count > 0
    End Sub

    Private Sub TextBox_Szukaj_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Szukaj.TextChanged

    End Sub
End Class

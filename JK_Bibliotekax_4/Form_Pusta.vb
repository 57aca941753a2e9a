' The base form of the library's programs: options on the top strip, status on the bottom strip.
Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top}
    Public _Form_Opcje As New ContextMenuStrip
    Public WithEvents TSMI_Operatorzy As New ToolStripMenuItem("Operatorzy")
    Public WithEvents TSMI_ZmianaHasla As New ToolStripMenuItem("Zmiana hasła")
    Public WithEvents TSMI_Konfiguracja As New ToolStripMenuItem("Konfiguracja")
    Public SS_Dolny As New StatusStrip
    Public TSL_Status As New ToolStripStatusLabel
    Public TS_ProgressBar As New ToolStripProgressBar With {.Visible = False, .Style = ProgressBarStyle.Marquee}

    Public Sub New()
        _Form_Opcje.Items.AddRange({TSMI_Operatorzy, TSMI_ZmianaHasla, TSMI_Konfiguracja})
        SS_Gorny.Items.Add(New ToolStripDropDownButton("Opcje") With {.DropDown = _Form_Opcje})
        SS_Dolny.Items.AddRange({TSL_Status, TS_ProgressBar})
        Controls.AddRange({SS_Gorny, SS_Dolny})
    End Sub

    Public Sub TSL_Status_Ustaw_Ikone(Ikona As Image, Czy_Migaj As Boolean, Czy_Ukryj_Tekst As Boolean)
        TSL_Status.Image = Ikona
    End Sub

    Private Sub TSMI_Operatorzy_Click(sender As Object, e As EventArgs) Handles TSMI_Operatorzy.Click
        ' Using disposes the dialog, because a form shown with ShowDialog is not disposed when it
        ' closes.
        Using Okno As New Form_Operatorzy
            Okno.ShowDialog(Me)
        End Using
    End Sub

    ' The logged-in operator's new password; an empty answer (cancel) changes nothing.
    Private Sub TSMI_ZmianaHasla_Click(sender As Object, e As EventArgs) Handles TSMI_ZmianaHasla.Click
        Dim Haslo = InputBox("Nowe hasło operatora " & Logowanie_Operator, "Zmiana hasła")
        If Haslo = "" Then Return
        Dim Tabela = Operatorzy.Wczytaj()
        ' Doubling apostrophes keeps the name a literal inside the filter, so A'B becomes 'A''B'.
        ' The first matching row is changed; if no row matches, indexing with (0) throws.
        Tabela.Select("Nazwa = '" & Logowanie_Operator.Replace("'", "''") & "'")(0)("Haslo") = Haslo
        ' The whole DataSet is written back, so every other row is rewritten as it was read.
        Operatorzy.Zapisz(Tabela)
    End Sub

    Private Sub TSMI_Konfiguracja_Click(sender As Object, e As EventArgs) Handles TSMI_Konfiguracja.Click
        Using Okno As New Form_Konfiguracja
            Okno.ShowDialog(Me)
        End Using
    End Sub
End Class

' The operators data file beside the program: name, password and the parameters ParamT_n.
Friend Module Operatorzy
    Private ReadOnly Plik As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Operatorzy.xml")

    Friend Function Wczytaj() As DataTable
        Dim Dane As New DataSet("Operatorzy")
        Wczytaj = Dane.Tables.Add("Operator")
        Wczytaj.Columns.Add("Nazwa")
        Wczytaj.Columns.Add("Haslo")
        ' At least two parameter columns exist, because the login form reads ParamT_1 and
        ' ParamT_2. With no captions the columns are ParamT_1 and ParamT_2; with three captions
        ' they are ParamT_1 to ParamT_3.
        For i = 1 To Math.Max(Operatorzy_Parametry.Count, 2)
            Wczytaj.Columns.Add("ParamT_" & i)
        Next
        ' The columns are defined before reading, so they exist even when the file holds none of
        ' them. A missing file makes ReadXml throw.
        Dane.ReadXml(Plik)
    End Function

    Friend Sub Zapisz(Tabela As DataTable)
        ' Writing goes through the table's DataSet, so Tabela must be a table made by Wczytaj.
        Tabela.DataSet.WriteXml(Plik)
    End Sub
End Module

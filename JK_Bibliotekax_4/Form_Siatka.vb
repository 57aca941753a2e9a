' A table to edit and a save button; the operators and configuration screens build on it.
Public MustInherit Class Form_Siatka
    Inherits Form

    Public Siatka As New DataGridView With {.Dock = DockStyle.Fill}
    Public WithEvents Button_Zapisz As New Button With {.Text = "Zapisz", .Dock = DockStyle.Bottom}

    Public Sub New(Tytul As String)
        Text = Tytul
        Size = New Size(600, 300)
        ' Siatka is added first, so it is docked last and fills only the space left above the
        ' bottom-docked button.
        Controls.AddRange({Siatka, Button_Zapisz})
    End Sub

    Protected MustOverride Sub Zapisz()

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        ' EndEdit commits a cell that is still being edited; without it, the last typed value
        ' would not be in the data when Zapisz reads it.
        Siatka.EndEdit()
        Zapisz()
        Close()
    End Sub
End Class

Public Class Form_Operatorzy
    Inherits Form_Siatka

    ''' <summary>
    ''' Loaded when the form is built, so the grid shows the file as it is at that moment.
    ''' </summary>
    Public ReadOnly Tabela As DataTable = Operatorzy.Wczytaj()

    Public Sub New()
        MyBase.New("Operatorzy")
        Siatka.DataSource = Tabela
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Headers are set in OnLoad, once the grid has generated its columns from the bound table.
        ' The n-th caption goes to ParamT_n, and any extra columns keep their names.
        Siatka.Columns("Haslo").HeaderText = "Hasło"
        For i = 1 To Operatorzy_Parametry.Count
            Siatka.Columns("ParamT_" & i).HeaderText = Operatorzy_Parametry(i - 1)
        Next
    End Sub

    Protected Overrides Sub Zapisz()
        Operatorzy.Zapisz(Tabela)
    End Sub
End Class

' One row per registered setting, with its stored value or its default.
Public Class Form_Konfiguracja
    Inherits Form_Siatka

    Public Sub New()
        MyBase.New("Konfiguracja")
        Siatka.AllowUserToAddRows = False
        Siatka.Columns.Add("Nazwa", "Parametr")
        Siatka.Columns.Add("Wartosc", "Wartość")
        Siatka.Columns(0).ReadOnly = True
        Siatka.Columns(0).Width = 300
        For Each Par In MyApp_Par_Dodatkowe
            Dim Wiersz = Siatka.Rows(Siatka.Rows.Add(Par.Nazwa, JK_Rejestry.Rejestr_Odczytaj(Par.Nazwa, False)))
            If Par.Typ = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ComboBox Then
                Dim Lista As New DataGridViewComboBoxCell
                Lista.Items.AddRange(Par.Elementy)
                ' The combo cell takes over the text cell's value before it replaces that cell.
                Lista.Value = Wiersz.Cells(1).Value
                Wiersz.Cells(1) = Lista
            End If
        Next
    End Sub

    Protected Overrides Sub Zapisz()
        For Each Wiersz As DataGridViewRow In Siatka.Rows
            ' Every row is written, whether it was changed or not.
            JK_Rejestry.Rejestr_Zapisz(Wiersz.Cells(0).Value, Wiersz.Cells(1).Value)
        Next
    End Sub
End Class

' Login: the operator is picked from the list and the password must match the operators data file.
Public Class JK_Form_Logowanie
    Inherits Form

    Public Label_Group As New Label With {.Location = New Point(10, 10), .AutoSize = True}
    Public Lista_Operatorow As New ListBox With {.Location = New Point(10, 35), .Size = New Size(260, 120)}
    Public TextBox_Haslo As New TextBox With {.Location = New Point(10, 185), .Width = 260, .UseSystemPasswordChar = True}
    Public Label_Blad As New Label With {.Location = New Point(10, 220), .AutoSize = True, .ForeColor = Color.Red}
    Public WithEvents Button_OK As New Button With {.Text = "OK", .Location = New Point(114, 245)}
    Public Button_Anuluj As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel, .Location = New Point(195, 245)}
    ''' <summary>
    ''' Read once when the form is created, so changes saved to the file later are seen only by a
    ''' new login form.
    ''' </summary>
    Protected Operatorzy As DataTable = JK_Bibliotekax_4.Operatorzy.Wczytaj()
    Public Wybrany_Operator As String = ""

    Public Sub New()
        Text = "Logowanie"
        ClientSize = New Size(280, 280)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = Button_OK
        CancelButton = Button_Anuluj
        Controls.AddRange({Label_Group, New Label With {.Text = "Hasło", .Location = New Point(10, 165)}, TextBox_Haslo, Label_Blad, Button_OK, Button_Anuluj})
        ' This overridable call runs from the constructor; JK_Form_Logowanie_Kafelki uses it to
        ' replace the list with tiles.
        Pokaz_Operatorow()
    End Sub

    Protected Overridable Sub Pokaz_Operatorow()
        For Each Wiersz As DataRow In Operatorzy.Rows
            Lista_Operatorow.Items.Add(Wiersz("Nazwa"))
        Next
        ' The handler is attached before SelectedIndex is set, so the first operator becomes
        ' Wybrany_Operator at once. With no operators, Wybrany_Operator stays empty.
        AddHandler Lista_Operatorow.SelectedIndexChanged, Sub() Wybrany_Operator = Lista_Operatorow.Text
        If Lista_Operatorow.Items.Count > 0 Then Lista_Operatorow.SelectedIndex = 0
        ' The list joins the form only here, so the tile override, which does not call this
        ' method, leaves the list off the form and borrows only its Location and Size.
        Controls.Add(Lista_Operatorow)
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        For Each Wiersz As DataRow In Operatorzy.Rows
            ' A missing password reads as DBNull, whose ToString is empty, so it matches an empty
            ' text box. The password comparison is exact.
            If Wiersz("Nazwa") = Wybrany_Operator AndAlso Wiersz("Haslo").ToString = TextBox_Haslo.Text Then
                Logowanie_Operator = Wybrany_Operator
                Logowanie_ParamT_1 = Wiersz("ParamT_1").ToString
                Logowanie_ParamT_2 = Wiersz("ParamT_2").ToString
                ' Setting DialogResult on a modal form closes it.
                DialogResult = DialogResult.OK
                Return
            End If
        Next
        ' The text is selected so that typing replaces it.
        Label_Blad.Text = "Błędne hasło!"
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub
End Class

' The same login with one tile per operator.
Public Class JK_Form_Logowanie_Kafelki
    Inherits JK_Form_Logowanie

    Protected Overrides Sub Pokaz_Operatorow()
        Dim Kafelki As New FlowLayoutPanel With {.Location = Lista_Operatorow.Location, .Size = Lista_Operatorow.Size, .AutoScroll = True, .Parent = Me}
        For Each Wiersz As DataRow In Operatorzy.Rows
            ' Name is set to the operator's name so the tile can be found by name. Each iteration
            ' has its own Kafelek, so each handler sets its own operator.
            Dim Kafelek As New Button With {.Name = Wiersz("Nazwa"), .Text = Wiersz("Nazwa"), .Size = New Size(80, 50), .Parent = Kafelki}
            AddHandler Kafelek.Click, Sub()
                                          Wybrany_Operator = Kafelek.Text
                                          TextBox_Haslo.Focus()
                                      End Sub
        Next
    End Sub
End Class

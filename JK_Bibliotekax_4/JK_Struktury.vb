''' <summary>
''' Data types shared by the library: the list of settings that Form_Konfiguracja shows and that
''' JK_Rejestry falls back on, attribute lists for ERP documents, the enums that choose how
''' JK_Komunikat looks, and registry access for settings. Settings appear on the configuration
''' screen in the order in which AddNew registered them.
''' </summary>
Public Class JK_Struktury
    ' The program's settings: name, default value and how the configuration screen edits them.
    Public Class MyApp_Par_Dodatkowe_Class
        Inherits List(Of Par_Dodatkowy)

        Public Class Par_Dodatkowy
            Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
                TextBox
                ComboBox
            End Enum

            ''' <summary>
            ''' Serves as both the row caption and the registry value name. When names are
            ''' duplicated, the default found is the first one's.
            ''' </summary>
            Public Nazwa As String
            Public Domyslna As String
            Public Opis As String
            Public Typ As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            ''' <summary>
            ''' Read only for ComboBox settings.
            ''' </summary>
            Public Elementy As String()
        End Class

        Public Sub AddNew(Nazwa As String, Domyslna As String, Optional Opis As String = "", Optional Typ As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow = Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.TextBox, Optional Elementy As String() = Nothing)
            Add(New Par_Dodatkowy With {.Nazwa = Nazwa, .Domyslna = Domyslna, .Opis = Opis, .Typ = Typ, .Elementy = Elementy})
        End Sub
    End Class

    Public Class Atrybuty_Class
        Public Class Atrybut
            Public Kod As String
            Public Wartosc As String
        End Class

        Public ReadOnly Atrybuty As New List(Of Atrybut)

        Public Sub DodajAtrybut(Atrybut As Atrybut)
            Atrybuty.Add(Atrybut)
        End Sub
    End Class
End Class

Public Class JK_Funkcje_Graficzne
    Public Enum _Tlo
        Blad
    End Enum

    Public Enum _Ikona
        Inf
    End Enum

    Public Enum _Button_Ikona
        OK
    End Enum
End Class

' Settings live in the registry of the current user, under the program's name.
Public Class JK_Rejestry
    ''' <summary>
    ''' Built once, on first use. For example, a program named X stores its settings under
    ''' ...\JK_Bibliotekax_4\X.
    ''' </summary>
    Private Shared ReadOnly Klucz As String = "HKEY_CURRENT_USER\Software\JK_Bibliotekax_4\" & Application.ProductName

    ' The stored value, else the default registered with MyApp_Par_Dodatkowe.AddNew.
    Public Shared Function Rejestr_Odczytaj(Nazwa As String, Czy_Globalnie As Boolean) As String
        ' GetValue gives Nothing both when the key is missing and when the value is missing.
        Dim Wartosc = Microsoft.Win32.Registry.GetValue(Klucz, Nazwa, Nothing)
        If Wartosc Is Nothing Then Wartosc = MyApp_Par_Dodatkowe.Find(Function(Par) Par.Nazwa = Nazwa)?.Domyslna
        Return Wartosc
    End Function

    Public Shared Sub Rejestr_Zapisz(Nazwa As String, Wartosc As String)
        ' SetValue creates the key if needed; a Nothing value makes it throw.
        Microsoft.Win32.Registry.SetValue(Klucz, Nazwa, Wartosc)
    End Sub
End Class

Public Module JK_Reduktor_Pamieci
    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        ' Blocks until the finalizers queued by the collection have run. The memory they release
        ' is reclaimed by a later collection.
        GC.WaitForPendingFinalizers()
    End Sub
End Module

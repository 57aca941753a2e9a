' Stand-in for the ERP's API (CDNBase, CDNHlmn): only what the program and its library call.
' A company is a connection string of the program's config; its documents are read from
' cdn.tranag and Save writes their attributes into cdn.atrybuty.
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports Npgsql

Namespace CDNBase
    Public Class Application
        ''' <summary>
        ''' Operator_ and Haslo are ignored in this stub, so any operator name and password log in,
        ''' and Firma only names a connection string in the program's config; the ERP's own login
        ''' checks the operator's credentials.
        ''' </summary>
        Public Function Login(Operator_ As String, Haslo As String, Firma As String) As Login
            Dim Baza = ConfigurationManager.ConnectionStrings(Firma)
            If Baza Is Nothing Then Throw New ApplicationException("Firma " & Firma & " nie istnieje.")
            Return New Login With {.Polaczenie = Baza.ConnectionString}
        End Function
    End Class

    Public Class Login
        Friend Polaczenie As String

        Public Function CreateSession() As Session
            Return New Session With {.Polaczenie = Polaczenie}
        End Function
    End Class

    Public Class Session
        Friend Polaczenie As String
        Friend ReadOnly Dokumenty As New List(Of CDNHlmn.DokumentHaMag)

        ' Makes the class of this library whose ProgId is the given name.
        Public Function CreateObject(ProgId As String, Zrodlo As Object) As Object
            For Each Typ In GetType(Session).Assembly.GetTypes()
                Dim Nazwa As ProgIdAttribute = Attribute.GetCustomAttribute(Typ, GetType(ProgIdAttribute))
                If Nazwa IsNot Nothing AndAlso Nazwa.Value = ProgId Then Return Activator.CreateInstance(Typ, Me)
            Next
            Throw New ArgumentException("Nieznany obiekt " & ProgId)
        End Function

        Public Sub Save()
            Using Baza As New NpgsqlConnection(Polaczenie)
                Baza.Open()
                For Each Dokument In Dokumenty
                    For Each Atrybut In Dokument.Atrybuty
                        Using Polecenie As New NpgsqlCommand("insert into cdn.atrybuty (trn_trnid, kod, wartosc) values (@id, @kod, @wartosc) on conflict (trn_trnid, kod) do update set wartosc = excluded.wartosc", Baza)
                            Polecenie.Parameters.AddWithValue("id", Dokument.ID)
                            Polecenie.Parameters.AddWithValue("kod", Atrybut.Key)
                            Polecenie.Parameters.AddWithValue("wartosc", Atrybut.Value)
                            Polecenie.ExecuteNonQuery()
                        End Using
                    Next
                Next
            End Using
        End Sub
    End Class
End Namespace

Namespace CDNHlmn
    <ProgId("CDN.DokumentyHaMag")>
    Public Class DokumentyHaMag
        Private ReadOnly Sesja As CDNBase.Session

        Public Sub New(Sesja As CDNBase.Session)
            Me.Sesja = Sesja
        End Sub

        ' The filter is a condition on cdn.tranag, such as " Trn_TrnID = 5".
        Default Public ReadOnly Property Item(Filtr As String) As DokumentHaMag
            Get
                Using Baza As New NpgsqlConnection(Sesja.Polaczenie), Polecenie As New NpgsqlCommand("select trn_trnid from cdn.tranag where " & Filtr, Baza)
                    Baza.Open()
                    Dim ID = Polecenie.ExecuteScalar()
                    If ID Is Nothing Then Throw New ApplicationException("Nie znaleziono dokumentu:" & Filtr)
                    Dim Dokument As New DokumentHaMag With {.ID = ID}
                    Sesja.Dokumenty.Add(Dokument)
                    Return Dokument
                End Using
            End Get
        End Property
    End Class

    Public Class DokumentHaMag
        Public ID As Integer
        Public ReadOnly Atrybuty As New Dictionary(Of String, String)
    End Class
End Namespace

' Stand-in for System.Data.OleDb (connection, command, parameters, reader as the program calls them), working through System.Data.Odbc.
Imports System.Data.Odbc

Namespace System.Data.OleDb

    ''' <summary>
    ''' Verbindung: die OLE-DB-Verbindungszeichenfolge wird beim Öffnen in eine ODBC-Verbindung übersetzt.
    ''' MSDASQL: der Rest wie er ist; SQLOLEDB: derselbe Server, dieselbe Datenbank und Anmeldung über den
    ''' MariaDB-Treiber; Jet: eine SQLite-Datei am Pfad von Data Source (die es geben muss).
    ''' </summary>
    Public Class OleDbConnection
        Friend Odbc As OdbcConnection
        Public Property ConnectionString As String

        Public Sub Open()
            Odbc = New OdbcConnection(OdbcConnectionString(ConnectionString))
            Odbc.Open()
        End Sub

        Public Sub Close()
            If Odbc IsNot Nothing Then Odbc.Close()
        End Sub

        Private Shared Function OdbcConnectionString(OleDbString As String) As String
            Dim Werte As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim Rest As New List(Of String)
            For Each Teil In OleDbString.Split(";"c)
                Dim i = Teil.IndexOf("="c)
                If i < 0 Then Continue For
                Werte(Teil.Substring(0, i).Trim) = Teil.Substring(i + 1).Trim
                If Not Teil.Substring(0, i).Trim.Equals("Provider", StringComparison.OrdinalIgnoreCase) Then Rest.Add(Teil)
            Next
            Dim Wert = Function(Name As String) If(Werte.ContainsKey(Name), Werte(Name), "")

            Select Case Wert("Provider").ToUpperInvariant
                Case "MSDASQL"
                    Return String.Join(";", Rest)
                Case "SQLOLEDB"
                    Dim s = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=" & If(Wert("server") <> "", Wert("server"), Wert("Data Source"))
                    If Wert("database") <> "" Then s &= ";DATABASE=" & Wert("database")
                    ' Windows-Anmeldung: der angemeldete Benutzer ohne Kennwort, bei MariaDB unix_socket über den Socket
                    If Wert("Integrated Security").Equals("SSPI", StringComparison.OrdinalIgnoreCase) Then
                        s &= ";UID=" & Environment.UserName & ";SOCKET=/run/mysqld/mysqld.sock"
                    Else
                        s &= ";UID=" & Wert("UID") & ";PWD=" & Wert("PWD")
                    End If
                    Return s
                Case "MICROSOFT.JET.OLEDB.4.0"
                    Dim Datei = Wert("Data Source").Replace("\"c, "/"c)
                    If Not IO.File.Exists(Datei) Then Throw New IO.FileNotFoundException("Could not find file '" & Datei & "'.", Datei)
                    ' Der SQLite-Treiber kennt nur 8-Bit-Text; unixODBC wandelt nach dem Zeichensatz von LC_CTYPE,
                    ' SQLite erwartet UTF-8 (sonst gehen Namen wie "Fällig" verloren)
                    If Not Runtime.InteropServices.Marshal.PtrToStringAnsi(setlocale(0, Nothing)).ToUpperInvariant.Replace("-", "").Contains("UTF8") Then setlocale(0, "C.UTF-8")
                    Return "DRIVER={SQLite3};DATABASE=" & Datei & ";NoCreat=1"
                Case Else
                    Throw New InvalidOperationException("The '" & Wert("Provider") & "' provider is not registered on the local machine.")
            End Select
        End Function

        <Runtime.InteropServices.DllImport("libc")>
        Private Shared Function setlocale(category As Integer, locale As String) As IntPtr
        End Function
    End Class

    ''' <summary>Befehl: führt CommandText mit den Parametern (in ihrer Reihenfolge für die ?) aus.</summary>
    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection
        Private Leser As OleDbDataReader

        Public Function ExecuteReader() As OleDbDataReader
            Dim Befehl As New OdbcCommand(CommandText, Connection.Odbc)
            For Each Wert In Parameters.Werte
                Befehl.Parameters.AddWithValue("", Wert)
            Next
            Leser = New OleDbDataReader(Befehl)
            Return Leser
        End Function

        ' Gibt den zuletzt geöffneten Leser frei, auch wenn der Aufrufer ihn nicht schließt
        Public Sub Dispose()
            If Leser IsNot Nothing Then Leser.Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Werte As New List(Of Object)

        Public Sub AddWithValue(parameterName As String, value As Object)
            Werte.Add(value)
        End Sub
    End Class

    ''' <summary>Leser: Werte wie in der Datenbank (DATETIME als Date, Zahlen als Zahlen, NULL als DBNull).</summary>
    Public Class OleDbDataReader
        Private Befehl As OdbcCommand
        Private Leser As OdbcDataReader

        Friend Sub New(Befehl As OdbcCommand)
            Me.Befehl = Befehl
            Leser = Befehl.ExecuteReader()
        End Sub

        Public Function Read() As Boolean
            Return Leser.Read()
        End Function

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return Leser(name)
            End Get
        End Property

        Public Sub Close()
            If Leser.IsClosed Then Return
            Leser.Close()
            Befehl.Dispose()
        End Sub
    End Class

End Namespace

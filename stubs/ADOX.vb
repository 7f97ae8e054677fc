' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security, the Interop.ADOX Catalog). Only
' Catalog.Create, which the data layer calls to make an empty Jet database. It hands on to the
' Jet stand-in (stubs/OleDb.vb), which makes the stand-in's .mdb: an empty SQLite file made through
' Mono.Data.Sqlite, with the "Jet OLEDB:Database Password" of the connection string if one is given.
Option Strict Off

Namespace Global.ADOX

    Public Class Catalog
        ' ADO hands back the open ADODB.Connection; the caller discards it, so this gives a closed
        ' OleDbConnection on the new file.
        Public Function Create(ConnectString As String) As Object
            Dim conn As New Global.System.Data.OleDb.OleDbConnection With {.ConnectionString = ConnectString}
            Global.System.Data.OleDb.OleDbConnection.CreateDatabase(conn.DataSource, conn.Setting("Jet OLEDB:Database Password"))
            Return conn
        End Function
    End Class

End Namespace

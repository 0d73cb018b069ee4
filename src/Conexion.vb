Module Conexion
    ' The Npgsql connection string, kept in the registry under prendario\conexion\driver;
    ' without it, PostgreSQL on this computer, database prendario.
    Public Function driver() As String
        Return GetSetting("prendario", "conexion", "driver", "Host=127.0.0.1;Database=prendario;Username=postgres")
    End Function
End Module

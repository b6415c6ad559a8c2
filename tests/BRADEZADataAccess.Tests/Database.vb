''' <summary>
''' The stand-in's connection string, as the site keeps it: the appSettings value "LinqToSQL", encrypted with
''' SymCrypt. LINQTOSQL, when set, points the tests at another stand-in instance.
''' </summary>
Public Module Database
    Public ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("LINQTOSQL"),
        CYRETOR.Encryption.SymCrypt.Decrypt(System.Configuration.ConfigurationManager.AppSettings("LinqToSQL"), "YOUR_ENCRYPTION_KEY"))
End Module

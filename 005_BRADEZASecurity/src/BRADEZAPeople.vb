''' <summary>
''' A person's names, the base of the employee record. ChangePersonalInfo saves them for the
''' record's employee through the record's own OleDb connection.
''' </summary>
Public MustInherit Class BRADEZAPeople

    Private mFirstName As String
    Private mSurName As String

    Public Sub New()

    End Sub

    Property FirstName() As String
        Get
            Return mFirstName
        End Get
        Set(ByVal value As String)
            mFirstName = value
        End Set
    End Property

    Property SurName() As String
        Get
            Return mSurName
        End Get
        Set(ByVal value As String)
            mSurName = value
        End Set
    End Property

    ' The connection and the employee number of the derived record.
    Protected MustOverride ReadOnly Property PeopleConnection() As OleDb.OleDbConnection
    Protected MustOverride ReadOnly Property PeopleNumber() As Integer

    ' Saves the names to the employee's HREMP row, opening and closing the connection itself.
    Public Sub ChangePersonalInfo()
        Dim sCmd As New OleDb.OleDbCommand("UPDATE HREMP SET ED_SURNAME = ?, ED_FNAME = ? WHERE ED_EMPNBR = ?", PeopleConnection)
        sCmd.Parameters.AddWithValue("@ED_SURNAME", SurName)
        sCmd.Parameters.AddWithValue("@ED_FNAME", FirstName)
        sCmd.Parameters.AddWithValue("@ED_EMPNBR", PeopleNumber)
        PeopleConnection.Open()
        Try
            sCmd.ExecuteNonQuery()
        Finally
            PeopleConnection.Close()
        End Try
    End Sub
End Class

' Working replacement for the host's option classes (Fennoren.Shopaid.Data4Sql): each reads one row
' of stubs/schema.sql's tables on the caller's open connection, selected by the caller's filter.
Namespace Fennoren.Shopaid.Data4Sql

    ''' <summary>The option parameter that the filter selects, such as "ParameterKey='ISFooterMsg'".</summary>
    Public Class OptionParameter
        Public ReadOnly IsStoreSpecific As Boolean
        Public ReadOnly ParameterID As Integer
        Public ReadOnly ParameterValue As String

        Public Sub New(ByVal filter As String, ByVal Con As DbConnection)
            Dim row() As Object = ReadRow("SELECT IsStoreSpecific, ParameterID, ParameterValue FROM OptionParameter WHERE " & filter, Con)
            If row Is Nothing Then Throw New ApplicationException("No option parameter where " & filter)
            IsStoreSpecific = CBool(row(0))
            ParameterID = CInt(row(1))
            ParameterValue = If(IsDBNull(row(2)), "", CStr(row(2)))
        End Sub

        ''' <summary>The first row's values, or Nothing where the query gives no row.</summary>
        Friend Shared Function ReadRow(ByVal sql As String, ByVal Con As DbConnection) As Object()
            Using cmd As DbCommand = Con.CreateCommand()
                cmd.CommandText = sql
                Using reader As DbDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return Nothing
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    Return row
                End Using
            End Using
        End Function
    End Class

    ''' <summary>A store's own value of an option; throws Option4StoreNotFoundException where the filter selects no row.</summary>
    Public Class Option4Store
        Public ReadOnly StoreSpecificValue As String

        Public Sub New(ByVal filter As String, ByVal Con As DbConnection)
            Dim row() As Object = OptionParameter.ReadRow("SELECT StoreSpecificValue FROM Option4Store WHERE " & filter, Con)
            If row Is Nothing Then Throw New Option4StoreNotFoundException("No store option where " & filter)
            StoreSpecificValue = If(IsDBNull(row(0)), "", CStr(row(0)))
        End Sub
    End Class

    Public Class Option4StoreNotFoundException
        Inherits ApplicationException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

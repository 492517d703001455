Namespace Cylaza.Mediware.CAS.Core

    Public Class MedicineBLL

        ''' <summary>
        ''' The categories (category_code, category_name) whose name starts with the filter,
        ''' all of them for an empty filter, ordered by name.
        ''' </summary>
        Public Function GetMedCategory(ByVal filter As String) As DataTable
            Return GetTable("SELECT category_code, category_name FROM category WHERE starts_with(category_name, @filter) ORDER BY category_name",
                            New NpgsqlParameter("filter", filter))
        End Function

    End Class

End Namespace

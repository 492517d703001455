Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Every read goes through GetTable, which opens a separate connection per call. The save
    ''' instead keeps one connection and one transaction open for the whole list.
    ''' </summary>
    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' The store counter's row of day limits, or no row for a counter that has none.
        ''' </summary>
        Public Function GetReOrderParams(ByVal storeCounter As Integer) As DataTable
            ' Filters on store_counter only, so the caller must handle zero rows. The columns come
            ' in the order min, max, re-min, re-medium, re-max days.
            Return GetTable("SELECT psn_min_days, psn_max_days, psn_remin_days, psn_remed_days, psn_remax_days FROM pharmacy_store_params WHERE store_counter = @storeCounter",
                            New NpgsqlParameter("storeCounter", storeCounter))
        End Function

        ''' <summary>
        ''' One row per item of the quoted, comma-separated categories ('A','B''C') that the store
        ''' counter sold between the two dd/MM/yyyy dates, both included, ordered by item name.
        ''' Each quantity is the total sold times its day value over the days of the period,
        ''' rounded up.
        ''' </summary>
        Public Function GetItemsByCategoryForReOrderUpdateSales(ByVal storeCounter As Integer, ByVal categories As String, ByVal fromDate As String, ByVal toDate As String,
                                                                ByVal maxDays As String, ByVal minDays As String, ByVal reMaxDays As String, ByVal reMedDays As String, ByVal reMinDays As String) As DataTable
            ' The two dates are parsed once in the period CTE, and last_day - first_day + 1 counts
            ' both ends. Example: 01/11/2026 to 30/11/2026 is 30 days. An item with 10 units sold
            ' and day values 7, 30, 10, 15, 20 gets ceil(10*7/30)=3, 10, 4, 5 and
            ' ceil(10*20/30)=7. Day values arrive as text and are cast to numeric in SQL, so
            ' non-numeric text makes the query fail. The inner join and grouping give no row to
            ' items without sales in the period. A reversed date range matches no sale.
            Return GetTable("WITH period AS (SELECT to_date(@fromDate, 'DD/MM/YYYY') AS first_day, to_date(@toDate, 'DD/MM/YYYY') AS last_day) " &
                            "SELECT i.item_code, i.item_name, " &
                            "ceil(sum(s.quantity) * @minDays::numeric / (p.last_day - p.first_day + 1))::integer AS min_stock, " &
                            "ceil(sum(s.quantity) * @maxDays::numeric / (p.last_day - p.first_day + 1))::integer AS max_stock, " &
                            "ceil(sum(s.quantity) * @reMinDays::numeric / (p.last_day - p.first_day + 1))::integer AS reorder_min, " &
                            "ceil(sum(s.quantity) * @reMedDays::numeric / (p.last_day - p.first_day + 1))::integer AS reorder_medium, " &
                            "ceil(sum(s.quantity) * @reMaxDays::numeric / (p.last_day - p.first_day + 1))::integer AS reorder_max " &
                            "FROM item_sale s JOIN item i ON i.item_code = s.item_code CROSS JOIN period p " &
                            "WHERE s.store_counter = @storeCounter AND s.sale_date BETWEEN p.first_day AND p.last_day " &
                            "AND position(',' || quote_literal(i.category_code) || ',' in ',' || @categories || ',') > 0 " &
                            "GROUP BY i.item_code, i.item_name, p.first_day, p.last_day ORDER BY i.item_name",
                            New NpgsqlParameter("storeCounter", storeCounter), New NpgsqlParameter("categories", categories),
                            New NpgsqlParameter("fromDate", fromDate), New NpgsqlParameter("toDate", toDate),
                            New NpgsqlParameter("maxDays", maxDays), New NpgsqlParameter("minDays", minDays),
                            New NpgsqlParameter("reMaxDays", reMaxDays), New NpgsqlParameter("reMedDays", reMedDays), New NpgsqlParameter("reMinDays", reMinDays))
        End Function

        ''' <summary>
        ''' Stores each entry's five quantities as the item's re-order levels at the store counter,
        ''' replacing those saved before, all in one transaction. True once committed.
        ''' </summary>
        Public Function SaveReOrderUpdation(ByVal list As List(Of ReOrderUpdationStoreDTO), ByVal storeCounter As Integer) As Boolean
            ' If any statement throws, the transaction is disposed without Commit and rolls back,
            ' so none of the list is stored. The exception reaches the caller, which means this
            ' method never returns False.
            Using connection As NpgsqlConnection = OpenConnection(), transaction As NpgsqlTransaction = connection.BeginTransaction()
                For Each entry As ReOrderUpdationStoreDTO In list
                    ' ON CONFLICT on (store_counter, item_code) turns a second save of an item
                    ' into an update of its five values. If the list names an item twice, the
                    ' later entry wins.
                    Using command As New NpgsqlCommand("INSERT INTO item_reorder_level (store_counter, item_code, min_qty, max_qty, reorder_min, reorder_medium, reorder_max) " &
                                                       "VALUES (@storeCounter, @itemCode, @minQty, @maxQty, @reorderMin, @reorderMedium, @reorderMax) " &
                                                       "ON CONFLICT (store_counter, item_code) DO UPDATE SET min_qty = excluded.min_qty, max_qty = excluded.max_qty, " &
                                                       "reorder_min = excluded.reorder_min, reorder_medium = excluded.reorder_medium, reorder_max = excluded.reorder_max", connection, transaction)
                        command.Parameters.AddWithValue("storeCounter", storeCounter)
                        command.Parameters.AddWithValue("itemCode", entry.ItemCode)
                        command.Parameters.AddWithValue("minQty", entry.MinQty)
                        command.Parameters.AddWithValue("maxQty", entry.MaxQty)
                        ' The three re-order quantities map as MinReQty to reorder_min, MedReQty
                        ' to reorder_medium and MaxReQty to reorder_max.
                        command.Parameters.AddWithValue("reorderMin", entry.MinReQty)
                        command.Parameters.AddWithValue("reorderMedium", entry.MedReQty)
                        command.Parameters.AddWithValue("reorderMax", entry.MaxReQty)
                        command.ExecuteNonQuery()
                    End Using
                Next
                ' Runs only after every entry has executed. An empty list commits nothing and
                ' still returns True.
                transaction.Commit()
            End Using
            Return True
        End Function

    End Class

End Namespace

''' <summary>
''' Holds two lookup tables of display values, each row with Value, Key and Value_Key columns, where
''' Value and Value_Key are always equal. The constructor fills dt with seven diameters, ø50 to
''' ø200. dt2 stays an empty table with no columns until fillbogen adds four angle entries. So
''' callers can read dt at once but must call fillbogen before using dt2.
''' </summary>
Public Class clsDenmark

  Public dt As New DataTable
  Public dt2 As New DataTable
  Public Sub New()
    Dim column As DataColumn
    column = New DataColumn("Value")
    dt.Columns.Add(column)
    Dim row As DataRow

    Dim column2 As DataColumn
    column2 = New DataColumn("Key")
    dt.Columns.Add(column2)
    Dim column3 As DataColumn
    column3 = New DataColumn("Value_Key")
    dt.Columns.Add(column3)
    ' AcceptChanges after the schema and after each row leaves every row Unchanged, so GetChanges
    ' on dt reports nothing pending.
    dt.AcceptChanges()


    ' Keys share one prefix and rise by one per row, from ...1779 for ø50 to ...1785 for ø200, and
    ' rows stay in ascending diameter order.
    row = dt.NewRow
    row.Item("Value") = "ø50"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1779"
    row.Item("Value_Key") = "ø50"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø75"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1780"
    row.Item("Value_Key") = "ø75"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø100"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1781"
    row.Item("Value_Key") = "ø100"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø125"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1782"
    row.Item("Value_Key") = "ø125"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø150"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1783"
    row.Item("Value_Key") = "ø150"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø175"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1784"
    row.Item("Value_Key") = "ø175"
    dt.Rows.Add(row)
    dt.AcceptChanges()

    row = dt.NewRow
    row.Item("Value") = "ø200"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1785"
    row.Item("Value_Key") = "ø200"
    dt.Rows.Add(row)
    dt.AcceptChanges()


  End Sub

  ''' <summary>
  ''' Call at most once per instance, because a second call adds a column named Value to dt2 again,
  ''' which DataColumnCollection rejects with a DuplicateNameException.
  ''' </summary>
  Public Sub fillbogen()
    Dim column As DataColumn
    column = New DataColumn("Value")
    dt2.Columns.Add(column)
    Dim row As DataRow

    Dim column2 As DataColumn
    column2 = New DataColumn("Key")
    dt2.Columns.Add(column2)
    Dim column3 As DataColumn
    column3 = New DataColumn("Value_Key")
    dt2.Columns.Add(column3)
    dt2.AcceptChanges()


    ' Angle keys reuse dt's prefix but run from ...1879 to ...1882, so no key appears in both
    ' tables.
    row = dt2.NewRow
    row.Item("Value") = "15°"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1879"
    row.Item("Value_Key") = "15°"
    dt2.Rows.Add(row)
    dt2.AcceptChanges()

    row = dt2.NewRow
    row.Item("Value") = "30°"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1880"
    row.Item("Value_Key") = "30°"
    dt2.Rows.Add(row)
    dt2.AcceptChanges()

    row = dt2.NewRow
    row.Item("Value") = "45°"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1881"
    row.Item("Value_Key") = "45°"
    dt2.Rows.Add(row)
    dt2.AcceptChanges()

    row = dt2.NewRow
    row.Item("Value") = "87.5°"
    row.Item("Key") = "134f8a63-367a-48cb-b506-42da34f1882"
    row.Item("Value_Key") = "87.5°"
    dt2.Rows.Add(row)
    dt2.AcceptChanges()
  End Sub
End Class

Imports System.Data.OleDb
Imports System.Globalization
''' <summary>
''' Edits one sales invoice: a header row in Orders and its line items in Orders_rows, shown in a
''' read-only grid with a running total. Orders_Load is the shared refresh, and each button that
''' changes data calls it again to rebuild the invoice number, grid, combo boxes and total from the
''' database. The isnew flag decides where the number comes from: the next identity value for an
''' unsaved invoice, or the number already in Fidtxt otherwise. Saving inserts one line, creating
''' the header first when needed, then clears isnew so later saves add to the same invoice.
''' </summary>
Public Class Orders
    Dim table As DataTable = New DataTable
    Dim ProductTable As DataTable = New DataTable 'ایجاد یک جدول برای ذخیره اطلاعات کالا
    Dim CustomerTable As DataTable = New DataTable 'ایجاد یک جدول برای ذخیره اطلاعات مشتری
    Dim OrderIdTable As DataTable = New DataTable
    Dim isnew = True
    Dim mymsgboxresult As MsgBoxResult

    Private Sub Orders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------ ایجاد اطلاعات سرتاریخ
        Dim persianDate As PersianCalendar = New PersianCalendar()
        ' Keeps the last two digits of the Persian year, so 1403 becomes "03".
        Dim PYear = persianDate.GetYear(Date.Now).ToString.Substring(2, 2)
        Dim PMonth = persianDate.GetMonth(Date.Now).ToString
        Dim PDay = persianDate.GetDayOfMonth(Date.Now).ToString

        ' Zero-padding keeps the date at six digits: month 7 and day 5 become "07" and "05",
        ' giving "030705" for 1403.
        If Len(PMonth) = 1 Then PMonth = "0" + PMonth
        If Len(PDay) = 1 Then PDay = "0" + PDay

        Datetxt.Text = PYear + PMonth + PDay

        '----------بندهای دیگر
        DataGridView1.AllowUserToAddRows = False 'این کد باعث میشود که سطر جدید ناشناخته ای برای کاربر ایجاد نشود
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.MultiSelect = False
        DataGridView1.AllowDrop = False
        DataGridView1.ReadOnly = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        If isnew = True Then
            ' This number is only displayed; the save sends DBNull for a new invoice and reads the
            ' real number back.
            OrderIdTable = GetData(" SELECT IDENT_CURRENT ('Orders')+1")
        Else
            ' Reloads the invoice whose number is already in Fidtxt, so the form stays on the
            ' invoice just saved.
            OrderIdTable = GetData(" select Max (Order_id) from Orders where Order_id = @Order_id", New SqlParameter("@Order_id", Fidtxt.Text))
        End If

        Fidtxt.Text = OrderIdTable.Rows(0).Item(0).ToString
        ' Majmoo is Price times Quantity for each line. The column indices used below and in
        ' btnDel_Click depend on this column order, with cells 3 and 4 read as the line's
        ' Product_id and Order_id.
        table = GetData("Select Products .* , Orders_rows.* , Products .Price *Orders_rows.Quantity Majmoo from Products join Orders_rows on Products .Product_id = Orders_rows.Product_id where Order_id = " & Fidtxt.Text)

        DataGridView1.DataSource = table

        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(1).HeaderText = "نام کالا"
        DataGridView1.Columns(2).HeaderText = "قیمت"
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(4).Visible = False
        DataGridView1.Columns(5).HeaderText = "تعداد"
        DataGridView1.Columns(6).HeaderText = "قیمت کل"

        CustomerTable = GetData("select Customer_id,Customer_name from Customers") ' یک کوئیری برای کشیدن اطلاعات مشتری و جایگذاری آن در مقایل کنترل کومبو باکس
        ComboBox1.DataSource = CustomerTable
        ComboBox1.ValueMember = CustomerTable.Columns(0).ToString
        ComboBox1.DisplayMember = CustomerTable.Columns(1).ToString 'نام مشتری

        ProductTable = GetData("select Product_id,Product_name from Products") ' یک کوئیری برای کشیدن اطلاعات کالا و جایگذاری آن در مقایل کنترل کومبو باکس
        ComboBox2.DataSource = ProductTable
        ComboBox2.DisplayMember = ProductTable.Columns(1).ToString 'نام کالا
        ComboBox2.ValueMember = ProductTable.Columns(0).ToString
        Dim sum As Integer
        ' Adds up the line totals in column 6; with no rows the total stays 0.
        For Each f In DataGridView1.Rows
            sum += f.Cells(6).Value
        Next
        Sumtxt.Text = sum
        Quantitytxt.Text = ""
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A new invoice's number on screen is only a guess: the invoice gets its number when it is saved.
        Dim id As New SqlParameter("@Order_id", SqlDbType.Int) With {.Direction = ParameterDirection.InputOutput, .Value = If(isnew, DBNull.Value, Fidtxt.Text)}
        SetData("IF EXISTS (select Order_id from Orders where order_id = @Order_id)" + _
"insert into Orders_rows (Product_id,Order_id,Quantity)  values (" & ComboBox2.SelectedValue & ",@Order_id,'" & Quantitytxt.Text.Replace("'", "''") & "')" & _
"else begin " & "insert into Orders (Customer_id,Order_date)  values (" & ComboBox1.SelectedValue & "," & Datetxt.Text & ")" & _
"set @Order_id = SCOPE_IDENTITY() insert into Orders_rows (Product_id,Order_id,Quantity)  values (" & ComboBox2.SelectedValue & ",@Order_id,'" & Quantitytxt.Text.Replace("'", "''") & "') End", id)
        ' Reads back the number the database assigned, so the reload below shows the saved
        ' invoice.
        Fidtxt.Text = id.Value.ToString

        MsgBox(" موفقیت امیز بودن عملیات", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxRtlReading, "توجه")
        ' Must be cleared before the reload so Orders_Load keeps this number instead of fetching a
        ' new one.
        isnew = False

        Orders_Load(sender, e)
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        isnew = True
        Orders_Load(sender, e)
        ' Detaching the grid and clearing the total leave the new invoice showing no lines.
        DataGridView1.DataSource = Nothing
        Sumtxt.Text = ""
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        mymsgboxresult = MsgBox(" آیا مطمئن هستید میخواهید کالای  " & DataGridView1.CurrentRow.Cells(1).Value & " را حذف نمائید؟", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxRtlReading, "اخطار")
        If mymsgboxresult = MsgBoxResult.Yes Then
            ' Deletes every line of this invoice that has this product, since the product and
            ' invoice pair is the only filter.
            SetData("delete from Orders_rows  where Product_id=" & DataGridView1.CurrentRow.Cells(3).Value & "and Order_id =" & DataGridView1.CurrentRow.Cells(4).Value)
            Orders_Load(sender, e)
        End If
    End Sub

    Private Sub btnDelFacture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelFacture.Click
        mymsgboxresult = MsgBox(" آیا مطمئن هستید میخواهید این فاکتور را حذف نمایید؟  ", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxRtlReading, "اخطار")
        If mymsgboxresult = MsgBoxResult.Yes Then
            ' An unsaved invoice has no header row, so only a saved one is deleted; setting isnew
            ' then makes the reload show a fresh number.
            If isnew = False Then SetData("delete from Orders  where Order_id ='" + Fidtxt.Text + "'")
            isnew = True
            Orders_Load(sender, e)
        End If
    End Sub


    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

End Class

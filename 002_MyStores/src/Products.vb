''' <summary>
''' Maintains the Products table with a read-only grid and two text boxes for name and price, in the
''' same way as the customer form. Load sets up the grid, rebinds it and switches to add mode, and
''' it runs again after every Save and Delete. Save checks the name first and the price second, and
''' calls SetData only if both pass. An insert or an update is chosen by isadd, which Edit turns off
''' when it loads the chosen row's id, name and price into the form.
''' </summary>
Public Class Products
    Dim isadd As Boolean
    Dim id As Object
    Private Sub Products_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.MultiSelect = False
        DataGridView1.AllowDrop = False
        DataGridView1.ReadOnly = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGridView1.DataSource = GetData("select Product_id, Product_name, Price from Products")
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(1).HeaderText = "نام کالا"
        ' The header indexes follow the select list: 0 is the hidden id, 1 the name and 2 the
        ' price.
        DataGridView1.Columns(2).HeaderText = "قیمت"
        isadd = True
        TextBox1.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If TextBox1.Text = "" Then
            MsgBox("لطفا نام را وارد کنید", MsgBoxStyle.Information Or _
                   MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading, "توجه")
            Exit Sub
        End If
        Dim name As New SqlParameter("@Product_name", TextBox1.Text)
        Dim price As SqlParameter
        Try
            ' CShort refuses an empty box or any non-number with InvalidCastException, and refuses
            ' anything outside -32768 to 32767 with OverflowException; for example "40000" fails.
            ' A fraction is rounded, so "12.6" is saved as 13.
            price = New SqlParameter("@Price", CShort(TextBox2.Text))
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MsgBox("لطفا قیمت را درست وارد کنید", MsgBoxStyle.Information Or _
                   MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading, "توجه")
            Exit Sub
        End Try
        If isadd = True Then
            SetData("insert into Products (Product_name, Price) values (@Product_name, @Price)", name, price)
        Else
            ' The update sets both the name and the price of the id that Edit stored, whatever row
            ' is selected now.
            SetData("update Products set Product_name = @Product_name, Price = @Price where Product_id = @ID", _
                    New SqlParameter("@ID", id), name, price)
        End If
        MsgBox("عملیات با موفقیت انجام شد", MsgBoxStyle.Information Or _
       MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading)
        TextBox1.Text = ""
        TextBox2.Text = ""
        ' Both boxes are cleared and the grid is reloaded, which also puts the form back into add
        ' mode.
        Products_Load(sender, e)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        id = DataGridView1.CurrentRow.Cells(0).Value
        TextBox1.Text = DataGridView1.CurrentRow.Cells(1).Value
        TextBox2.Text = DataGridView1.CurrentRow.Cells(2).Value
        isadd = False
        TextBox1.Focus()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Select Case (MsgBox(" آیا مطمئن هستید میخواهید کالا با نام  " & DataGridView1.CurrentRow.Cells(1).Value & " را حذف نمائید؟", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRtlReading, "اخطار"))
            Case MsgBoxResult.Yes
                ' Deletes by the id in the currently selected row, and only after a Yes answer.
                SetData("delete from Products where Product_id = @ID", New SqlParameter("@ID", DataGridView1.CurrentRow.Cells(0).Value))
                Products_Load(sender, e)
        End Select
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class

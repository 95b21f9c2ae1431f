''' <summary>
''' Lists products from the Store database in a read-only grid, and adds, edits or deletes them
''' through stored procedures on StoreClassesDataContext. The isadd flag picks between insert and
''' update when Save runs. Load and Save set it to True. Edit sets it to False and copies the
''' current row's ID into id, and its name and price into the two text boxes. Save and Delete
''' rebuild the grid by calling the Load handler again, so each change shows at once.
''' </summary>
Public Class ProductsWithLinq
    ''' <summary>
    ''' True makes Save insert a new product, and False makes it update the product whose ID Edit
    ''' stored in id.
    ''' </summary>
    Dim isadd As Boolean
    ''' <summary>
    ''' The ID of the product that Edit picked, which Save updates.
    ''' </summary>
    Dim id As Object
    ''' <summary>
    ''' Each call creates a new data context and binds the grid to a fresh query, which is why Save
    ''' and Delete reuse this handler to refresh. It also resets isadd to True, so any edit in
    ''' progress is dropped.
    ''' </summary>
    Private Sub ProductsWithLinq_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mydata As New StoreClassesDataContext

        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.MultiSelect = False
        DataGridView1.AllowDrop = False
        DataGridView1.ReadOnly = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        DataGridView1.DataSource = From pc In mydata.Products
        ' Edit and Delete read cells 0, 1 and 2 as ID, name and price, so this column order must
        ' stay fixed. The ID column is hidden but still readable.
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(1).HeaderText = "نام کالا"
        DataGridView1.Columns(2).HeaderText = "قیمت"
        isadd = True
        TextBox1.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim mydata As New StoreClassesDataContext
        If TextBox1.Text = "" Then
            MsgBox("لطفا نام را وارد کنید", MsgBoxStyle.Information Or _
                   MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading, "توجه")
            Exit Sub
        End If
        ' Empty or non-numeric text, or a value outside -32768 to 32767, is no price.
        Dim price As Short
        Try
            price = CShort(TextBox2.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MsgBox("لطفا قیمت را درست وارد کنید", MsgBoxStyle.Information Or _
                   MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading, "توجه")
            Exit Sub
        End Try
        ' The same Save button serves both modes, and the flag decides which stored procedure
        ' runs.
        If isadd = True Then
            mydata.InsertProducts(TextBox1.Text, price)
        Else
            mydata.UpdateProducts(id, TextBox1.Text, price)
        End If
        MsgBox("عملیات با موفقیت انجام شد", MsgBoxStyle.Information Or _
       MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading)
        ' Returning to add mode keeps a later Save from overwriting the product that was just
        ' edited.
        isadd = True
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox1.Focus()
        ProductsWithLinq_Load(sender, e)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' The hidden ID is kept until Save, which passes it to UpdateProducts.
        id = DataGridView1.CurrentRow.Cells(0).Value
        TextBox1.Text = DataGridView1.CurrentRow.Cells(1).Value
        TextBox2.Text = DataGridView1.CurrentRow.Cells(2).Value
        ' Update mode stays on until Save or Load sets isadd back to True.
        isadd = False
        TextBox1.Focus()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Dim mydata As New StoreClassesDataContext
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Only a Yes answer deletes. The prompt names the product from column 1 so the user can
        ' check it.
        Select Case (MsgBox(" آیا مطمئن هستید میخواهید کالا با نام  " & DataGridView1.CurrentRow.Cells(1).Value & " را حذف نمائید؟", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRtlReading, "اخطار"))
            Case MsgBoxResult.Yes
                ' Deletes by the ID in hidden column 0, then reloads the grid.
                mydata.DeleteProducts(DataGridView1.CurrentRow.Cells(0).Value)
                ProductsWithLinq_Load(sender, e)
        End Select
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Print.Show()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class

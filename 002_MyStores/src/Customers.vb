''' <summary>
''' Maintains the Customers table through a read-only grid and one text box. Reads go through
''' GetData, and writes go through SetData with the name and id passed as SqlParameters. Load sets
''' up the grid and also serves as the refresh: Save and Delete call it again, which rebinds the
''' grid and puts the form back into add mode. Edit copies the selected row's hidden id and its name
''' into the form state and turns isadd off, so the next Save updates that id instead of inserting.
''' Because the id is held in a field, Save changes the row that Edit picked even if another row is
''' selected by then.
''' </summary>
Public Class Customers
    ''' <summary>
    ''' True means Save inserts a new customer. False means Save updates the customer whose id Edit
    ''' stored.
    ''' </summary>
    Dim isadd As Boolean
    Dim id As Object
    Private Sub Customers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.MultiSelect = False
        DataGridView1.AllowDrop = False
        DataGridView1.ReadOnly = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        DataGridView1.DataSource = GetData("select Customer_id, Customer_name from Customers")
        ' Column 0 is Customer_id because of the order in the select list; it is hidden but is
        ' still read by Edit and Delete.
        DataGridView1.Columns(0).Visible = False
        DataGridView1.Columns(1).HeaderText = "نام مشتری"
        isadd = True
        TextBox1.Focus()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Only an empty string is refused; a warning is shown and nothing is written.
        If TextBox1.Text = "" Then
            MsgBox("لطفا نام را وارد کنید", MsgBoxStyle.Information Or _
                   MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading, "توجه")
            Exit Sub
        End If
        Dim name As New SqlParameter("@Customer_name", TextBox1.Text)
        If isadd = True Then
            SetData("insert into Customers (Customer_name) values (@Customer_name)", name)
        Else
            SetData("update Customers set Customer_name = @Customer_name where Customer_id = @ID", _
                    New SqlParameter("@ID", id), name)
        End If
        MsgBox("عملیات با موفقیت انجام شد", MsgBoxStyle.Information Or _
       MsgBoxStyle.MsgBoxRight Or MsgBoxStyle.MsgBoxRtlReading)
        TextBox1.Text = ""
        ' Reloading shows the saved change and sets isadd back to True, so an edit lasts for
        ' exactly one Save.
        Customers_Load(sender, e)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        id = DataGridView1.CurrentRow.Cells(0).Value
        TextBox1.Text = DataGridView1.CurrentRow.Cells(1).Value
        isadd = False
        TextBox1.Focus()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Only a Yes answer deletes. The id comes from the row that is selected when Delete is
        ' clicked, not from the id that Edit stored.
        Select Case (MsgBox(" آیا مطمئن هستید میخواهید مشتری با نام  " & DataGridView1.CurrentRow.Cells(1).Value & " را حذف نمائید؟", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRtlReading, "اخطار"))
            Case MsgBoxResult.Yes
                SetData("delete from Customers where Customer_id = @ID", New SqlParameter("@ID", DataGridView1.CurrentRow.Cells(0).Value))
                Customers_Load(sender, e)
        End Select
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class

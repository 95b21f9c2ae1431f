''' <summary>
''' Drives the Customers form against the Store database: adds two customers, edits one while
''' another row is selected, declines and then confirms a delete, and checks that an empty name is
''' refused.
''' </summary>
Public Class CustomersTests
    <Fact>
    Public Sub AddEditDeleteAndEmptyName()
        Dim form As New Customers
        form.Show()
        For Each customer In {"Reza", "Ali"}
            Find(form, "TextBox1").Text = customer
            Click(form, "btnSave")
            Assert.Contains(customer, Rows(form))
        Next

        SelectRow(form, "Reza")
        Click(form, "btnEdit")
        ' Moving the selection after Edit shows that Save updates the row Edit picked, so Ali is
        ' left untouched.
        SelectRow(form, "Ali")
        Find(form, "TextBox1").Text = "Reza Ahmadi"
        Click(form, "btnSave")
        Assert.Contains("Reza Ahmadi", Rows(form))
        Assert.DoesNotContain("Reza", Rows(form))
        Assert.Contains("Ali", Rows(form))

        SelectRow(form, "Reza Ahmadi")
        Click(form, "btnDel", DialogResult.No)
        Assert.Contains("Reza Ahmadi", Rows(form))
        Click(form, "btnDel", DialogResult.Yes)
        Assert.DoesNotContain("Reza Ahmadi", Rows(form))
        Assert.Equal(0, Query("select * from Customers where Customer_name like 'Reza%'").Rows.Count)

        Dim count = Rows(form).Count
        Find(form, "TextBox1").Text = ""
        ' Click returns the texts of the message boxes shown; the name warning is the only one,
        ' and no row is added.
        Assert.Equal({"لطفا نام را وارد کنید"}, Click(form, "btnSave"))
        Assert.Equal(count, Rows(form).Count)
        form.Close()
    End Sub
End Class

Imports System.Globalization

''' <summary>
''' Walks one invoice on the Orders form through its life against the Store database: adding lines,
''' deleting a line, deleting the invoice, and clashes with invoices that another user saves.
''' </summary>
Public Class OrdersTests
    <Fact>
    Public Sub InvoiceShowsItsOwnLinesAndTotal()
        Query("insert into Customers (Customer_name) values ('Sara')")
        Query("insert into Products (Product_name, Price) values ('Tea', 30)")
        Query("insert into Products (Product_name, Price) values ('Milk', 12)")
        Dim customer = Query("select Max(Customer_id) from Customers").Rows(0)(0)
        Dim milk = Query("select Max(Product_id) from Products").Rows(0)(0)
        ' Tea is taken to be milk's id minus one, which assumes the two inserts just above got
        ' consecutive identity values.
        Dim tea = milk - 1
        Dim form As New Orders
        form.Show()
        Dim calendar As New PersianCalendar
        ' The date box shows the Persian year mod 100, the month and the day packed as yymmdd; for
        ' example, year 1403, month 5, day 9 gives 30000 + 500 + 9, shown as "030509".
        Assert.Equal(((calendar.GetYear(Date.Now) Mod 100) * 10000 + calendar.GetMonth(Date.Now) * 100 + calendar.GetDayOfMonth(Date.Now)).ToString("000000"), Find(form, "Datetxt").Text)

        ' A new invoice's number is a guess (one too high on a table never used): Save puts the lines
        ' under the number that the invoice gets.
        For Each line In {New With {.Product = tea, .Quantity = "2"}, New With {.Product = milk, .Quantity = "5"}}
            CType(Find(form, "ComboBox1"), ComboBox).SelectedValue = customer
            CType(Find(form, "ComboBox2"), ComboBox).SelectedValue = line.Product
            Find(form, "Quantitytxt").Text = line.Quantity
            Click(form, "btnSave")
        Next
        Dim invoice = Find(form, "Fidtxt").Text
        Assert.Equal(customer, Query("select Customer_id from Orders where Order_id = " & invoice).Rows(0)(0))
        ' Each grid row reads name|price|quantity|line total: Tea is 30 × 2 = 60 and Milk is 12 ×
        ' 5 = 60, so Sumtxt shows 120.
        Assert.Equal({"Tea|30|2|60", "Milk|12|5|60"}, Rows(form))
        Assert.Equal("120", Find(form, "Sumtxt").Text)
        Assert.Equal(2, Query("select * from Orders_rows where Order_id = " & invoice).Rows.Count)

        SelectRow(form, "Tea|30|2|60")
        Click(form, "btnDel", DialogResult.No)
        Assert.Equal(2, Rows(form).Count)
        Click(form, "btnDel", DialogResult.Yes)
        Assert.Equal({"Milk|12|5|60"}, Rows(form))
        Assert.Equal("60", Find(form, "Sumtxt").Text)

        Click(form, "btnDelFacture", DialogResult.Yes)
        Assert.Equal(0, Query("select * from Orders where Order_id = " & invoice).Rows.Count)
        Assert.Equal(0, Query("select * from Orders_rows where Order_id = " & invoice).Rows.Count)
        ' After the invoice is deleted, both its order and its lines are gone, and the number box
        ' moves on to the deleted number plus one.
        Assert.Equal((CInt(invoice) + 1).ToString(), Find(form, "Fidtxt").Text)
        Assert.Empty(Rows(form))

        ' Another user saves an invoice under the number shown here, and another while this one is open.
        Dim other = Find(form, "Fidtxt").Text
        Query("insert into Orders (Customer_id, Order_date) values (" & customer & ", 1)")
        ' The outside insert takes exactly the number that the form is showing.
        Assert.Equal(other, Query("select Max(Order_id) from Orders").Rows(0)(0).ToString())
        CType(Find(form, "ComboBox2"), ComboBox).SelectedValue = tea
        Find(form, "Quantitytxt").Text = "1"
        Click(form, "btnSave")
        Assert.Equal({"Tea|30|1|30"}, Rows(form))
        ' Save files the line under a new invoice number, so no line lands on the other user's
        ' order.
        Assert.NotEqual(other, Find(form, "Fidtxt").Text)
        Assert.Equal(0, Query("select * from Orders_rows where Order_id = " & other).Rows.Count)
        Query("insert into Orders (Customer_id, Order_date) values (" & customer & ", 1)")
        CType(Find(form, "ComboBox2"), ComboBox).SelectedValue = milk
        Find(form, "Quantitytxt").Text = ""
        Click(form, "btnSave")
        ' An empty quantity is saved as 0, giving a line total of 0, so the sum stays at 30.
        Assert.Equal({"Tea|30|1|30", "Milk|12|0|0"}, Rows(form))
        Assert.Equal("30", Find(form, "Sumtxt").Text)
        Click(form, "btnNew")
        Assert.Empty(Rows(form))
        Assert.Equal("", Find(form, "Sumtxt").Text)
        ' After New, the grid and the sum are empty, and Delete with no rows shows no message box.
        Assert.Empty(Click(form, "btnDel"))

        ' Deleting the new, unsaved invoice deletes no other user's invoice.
        other = Find(form, "Fidtxt").Text
        Query("insert into Orders (Customer_id, Order_date) values (" & customer & ", 1)")
        Click(form, "btnDelFacture", DialogResult.Yes)
        ' The number shown was taken by another user's order, and deleting the unsaved invoice
        ' leaves that order in place.
        Assert.Equal(1, Query("select * from Orders where Order_id = " & other).Rows.Count)
        form.Close()
    End Sub
End Class

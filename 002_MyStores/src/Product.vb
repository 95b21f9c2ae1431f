' Maps the Products table to a LINQ to SQL entity with a database-generated key, a name and a
' nullable price, and reports changes through changing and changed events. Each setter first
' compares the new value with the stored one, so assigning an equal value raises nothing;
' otherwise it raises changing, stores the value, then raises changed with the property name.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.Products")> _
Public Class Product
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private _Product_id As Integer
    Private _Product_name As String
    Private _Price As Nullable(Of Short)

    ''' <summary>
    ''' The key is made by the database and read back after insert, so before an insert it is not
    ''' the stored key.
    ''' </summary>
    <Column(Storage:="_Product_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property Product_id() As Integer
        Get
            Return Me._Product_id
        End Get
        Set(ByVal value As Integer)
            If Me._Product_id <> value Then
                Me.SendPropertyChanging()
                Me._Product_id = value
                Me.SendPropertyChanged("Product_id")
            End If
        End Set
    End Property

    <Column(Storage:="_Product_name", DbType:="NVarChar(50)")> _
    Public Property Product_name() As String
        Get
            Return Me._Product_name
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._Product_name, value) Then
                Me.SendPropertyChanging()
                Me._Product_name = value
                Me.SendPropertyChanged("Product_name")
            End If
        End Set
    End Property

    <Column(Storage:="_Price", DbType:="SmallInt")> _
    Public Property Price() As Nullable(Of Short)
        Get
            Return Me._Price
        End Get
        Set(ByVal value As Nullable(Of Short))
            ' Nullable Equals counts two empty prices as equal, so setting Nothing over Nothing
            ' raises no events.
            If Not Me._Price.Equals(value) Then
                Me.SendPropertyChanging()
                Me._Price = value
                Me.SendPropertyChanged("Price")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' The empty property name tells listeners something will change, but not which property.
        RaiseEvent PropertyChanging(Me, New PropertyChangingEventArgs(String.Empty))
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class

/*
 * Maps the Products table to a LINQ to SQL entity and starts the Windows Forms application. Each
 * property setter first checks that the value really differs. It then raises PropertyChanging,
 * stores the field and raises PropertyChanged, so anything tracking the entity is told before and
 * after every edit. Program sets up visual styles and text rendering, then runs a new Main
 * instance as the application's form until it closes.
 */
using System;
using System.ComponentModel;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Linq.Expressions;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;

namespace MyStores_Csharp
{
    [Table(Name = "dbo.Products")]
    public class Product : INotifyPropertyChanging, INotifyPropertyChanged
    {
        private int _Product_id;
        private string _Product_name;
        private Nullable<short> _Price;
        public Product()
        {
        }

        /// <summary>
        /// Product_id is an identity primary key that the database generates; AutoSync.OnInsert
        /// copies the generated value back into this object after an insert.
        /// </summary>
        [Column(Storage = "_Product_id", AutoSync = AutoSync.OnInsert,
        DbType = "Int NOT NULL IDENTITY", IsPrimaryKey = true, IsDbGenerated = true)]
        public int Product_id
        {
            get
            {
                return this._Product_id;
            }
            set
            {
                if (this._Product_id != value)
                {
                    // Changing is raised before the field is written, so listeners can still read
                    // the old value.
                    this.SendPropertyChanging();
                    this._Product_id = value;
                    this.SendPropertyChanged("Product_id");
                }
            }
        }

        [Column(Storage = "_Product_name", DbType = "NVarChar(50)")]
        public string Product_name
        {
            get
            {
                return this._Product_name;
            }
            set
            {
                if (this._Product_name != value)
                {
                    this.SendPropertyChanging();
                    this._Product_name = value;
                    this.SendPropertyChanged("Product_name");
                }
            }
        }

        [Column(Storage = "_Price", DbType = "SmallInt")]
        public Nullable<short> Price
        {
            get
            {
                return this._Price;
            }
            set
            {
                // With nullable comparison, null and any number count as different, so clearing a
                // price still raises both events.
                if (this._Price != value)
                {
                    this.SendPropertyChanging();
                    this._Price = value;
                    this.SendPropertyChanged("Price");
                }
            }
        }

        //Declare the events for the notification interfaces
        public event PropertyChangingEventHandler PropertyChanging;
        public event PropertyChangedEventHandler PropertyChanged;
        //SendPropertyChanging and SendPropertyChanged methods
        protected virtual void SendPropertyChanging()
        {
            if ((this.PropertyChanging != null))
            {
                // Every changing event reuses one shared args object whose property name is empty,
                // so no allocation happens per set.
                this.PropertyChanging(this, emptyChangingEventArgs);
            }
        }

        protected virtual void SendPropertyChanged(string propertyName)
        {
            if ((this.PropertyChanged != null))
            {
                this.PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }

        private static PropertyChangingEventArgs emptyChangingEventArgs = new PropertyChangingEventArgs(String.Empty);
    }

    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Both calls must come before any window is created, because
            // SetCompatibleTextRenderingDefault throws once one exists.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Main());
        }
    }


}

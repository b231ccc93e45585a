' Stand-in for the host library soldaro.shop, which can't be had: departments, goods, the goods
' browser and the department chooser, reading the host's tables of stubs/soldaro.sql.
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports soldaro.pos
Imports soldaro.services

Namespace soldaro.shop

    Public Class Devision
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String = ""
        Public ReadOnly Property Warehouse As Integer

        Public Sub New(id As Integer, Optional connection As SqlClient.SqlConnection = Nothing)
            Me.ID = id
            Dim r As SessionReader = Program.Session.Query("SELECT otdName, otdWarehouse FROM Departments WHERE otdID = @p0", id)
            If r.Read Then
                Name = CStr(r("otdName"))
                Warehouse = CInt(r("otdWarehouse"))
            End If
            r.Close()
        End Sub

        ''' <summary>The good's price in this department's warehouse, 0 when none.</summary>
        Public Function GetWarehousePrice(good As Integer) As Double
            Dim v As Object = Program.Session.Scalar("SELECT whpPrice FROM WarehousePrices WHERE whpWarehouse = @p0 AND whpGood = @p1", Warehouse, good)
            Return If(v Is Nothing OrElse IsDBNull(v), 0, CDbl(v))
        End Function
    End Class

    Public Class DevisionServices
        ''' <summary>The logged-in manager's department.</summary>
        Public Shared ReadOnly Property CurrentDevision As Devision
            Get
                Dim v As Object = Program.Session.Scalar("SELECT mngDevision FROM Managers WHERE mngLogin = @p0", Program.Session.CurrentLogin.Login)
                Return New Devision(If(v Is Nothing OrElse IsDBNull(v), 0, CInt(v)))
            End Get
        End Property
    End Class

    Public Class GoodData
        Public ReadOnly Property Art As String = ""
        Public ReadOnly Property Name As String = ""
        Public ReadOnly Property SalePrice As Double
        Public ReadOnly Property PriceVersion As Integer

        Public Sub New(id As Integer)
            Dim r As SessionReader = Program.Session.Query("SELECT tvArt, tvName, tvPrice, tvPriceVersion FROM Goods WHERE tvCode = @p0", id)
            If r.Read Then
                Art = CStr(r("tvArt"))
                Name = CStr(r("tvName"))
                SalePrice = CDbl(r("tvPrice"))
                PriceVersion = CInt(r("tvPriceVersion"))
            End If
            r.Close()
        End Sub
    End Class

    Public Class ExtInsertGoodInformation
    End Class

    ''' <summary>The goods browser: a search box and the list of goods; a double-click or Enter inserts the good.</summary>
    Public Class ctrlBrowserGoods
        Inherits UserControl

        Public Event InsertGood(goodid As Integer, count As Integer, devision As Integer, forcenew As Boolean, price As Double, eInfo As ExtInsertGoodInformation)

        Private ReadOnly txtSearch As New TextBox With {.Name = "txtSearch", .Dock = DockStyle.Top}
        Private ReadOnly lstGoods As New DataGridView With {.Name = "lstGoods", .Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

        Public Property AllowDamaged As Boolean
        Public Property AllowRemote As Boolean
        Public Property Contract As Object
        Public Property Manager As BarManager
        Public Property OverrrideDevision As Devision
        Public Property ShowCatalogs As Boolean
        Public Property ShowNullsInDevision As Boolean

        Public Sub New()
            lstGoods.Columns.Add("tvCode", "Код")
            lstGoods.Columns.Add("tvArt", "Артикул")
            lstGoods.Columns.Add("tvName", "Наименование")
            lstGoods.Columns("tvName").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Controls.Add(lstGoods)
            Controls.Add(txtSearch)
            AddHandler txtSearch.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True : LoadGoods()
            AddHandler lstGoods.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Insert(e.RowIndex)
            AddHandler lstGoods.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter AndAlso lstGoods.CurrentRow IsNot Nothing Then e.Handled = True : Insert(lstGoods.CurrentRow.Index)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If Program.Session IsNot Nothing Then LoadGoods()
        End Sub

        ''' <summary>The goods of which every word of the search is in the code, article or name.</summary>
        Private Sub LoadGoods()
            Dim words() As String = txtSearch.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim cond As String = String.Join(" AND ", words.Select(Function(w, i) String.Format("(CAST(tvCode AS CHAR) LIKE @p{0} OR tvArt LIKE @p{0} OR tvName LIKE @p{0})", i)))
            Dim r As SessionReader = Program.Session.Query("SELECT tvCode, tvArt, tvName FROM Goods" & If(cond = "", "", " WHERE " & cond) & " ORDER BY tvName",
                                                           words.Select(Function(w) CObj("%" & w & "%")).ToArray)
            lstGoods.Rows.Clear()
            While r.Read
                lstGoods.Rows.Add(r("tvCode"), r("tvArt"), r("tvName"))
            End While
            r.Close()
        End Sub

        ''' <summary>Price: the department's warehouse price, else the good's sale price.</summary>
        Private Sub Insert(rowIndex As Integer)
            Dim goodid As Integer = CInt(lstGoods.Rows(rowIndex).Cells("tvCode").Value)
            Dim price As Double = If(OverrrideDevision Is Nothing, 0, OverrrideDevision.GetWarehousePrice(goodid))
            If price = 0 Then price = New GoodData(goodid).SalePrice
            RaiseEvent InsertGood(goodid, 1, If(OverrrideDevision Is Nothing, 0, OverrrideDevision.ID), False, price, New ExtInsertGoodInformation)
        End Sub
    End Class

    ''' <summary>A modal list of the departments that the filters allow.</summary>
    Public Class frmDevisionSelect
        Inherits Form
        Private ReadOnly lstDevisions As New ListBox With {.Name = "lstDevisions", .Dock = DockStyle.Fill, .DisplayMember = "Value", .ValueMember = "Key"}
        Private ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "Выбрать", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Private ReadOnly btnCancel As New Button With {.Name = "btnCancel", .Text = "Отмена", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

        Public Sub New()
            Text = "Выбор отдела"
            StartPosition = FormStartPosition.CenterScreen
            Controls.AddRange({lstDevisions, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
            AddHandler lstDevisions.DoubleClick, Sub() btnOK.PerformClick()
        End Sub

        ''' <summary>The chosen department, Nothing on cancel.</summary>
        Public Function SelectDevision(filters() As String) As Devision
            Dim r As SessionReader = Program.Session.ExecuteReader("SELECT otdID, otdName FROM Departments " & mdlSQL.GetFilter(filters) & " ORDER BY otdName")
            While r.Read
                lstDevisions.Items.Add(New KeyValuePair(Of Integer, String)(CInt(r("otdID")), CStr(r("otdName"))))
            End While
            r.Close()
            If ShowDialog() <> DialogResult.OK OrElse lstDevisions.SelectedItem Is Nothing Then Return Nothing
            Return New Devision(CType(lstDevisions.SelectedItem, KeyValuePair(Of Integer, String)).Key)
        End Function
    End Class
End Namespace

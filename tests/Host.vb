Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the host stand-in as its Main does, on one UI thread, and each test's steps on that thread;
''' resets the module's data between tests.
''' </summary>
Public Module Host
    Private ReadOnly c_ready As New ManualResetEvent(False)
    Private c_thread As Thread

    Public Sub Run(action As Action)
        SyncLock c_ready
            If c_thread Is Nothing Then
                c_thread = New Thread(
                    Sub()
                        pos.Program.Start("admin")
                        AddHandler pos.Program.PrimaryWindow.Shown, Sub() c_ready.Set()
                        Application.Run(pos.Program.PrimaryWindow)
                    End Sub) With {.IsBackground = True}
                c_thread.SetApartmentState(ApartmentState.STA)
                c_thread.Start()
                Assert.True(c_ready.WaitOne(60000), "the host did not start")
            End If
        End SyncLock
        Dim err As Exception = Nothing
        pos.Program.PrimaryWindow.Invoke(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    err = ex
                End Try
            End Sub)
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>A clean start: no packs, locks or layouts, the seed's rights, admin logged in, no windows open.</summary>
    Public Sub Reset(action As Action)
        Run(Sub()
                For Each f As Form In pos.Program.PrimaryWindow.MdiChildren
                    f.Close()
                Next
                Sql("DELETE FROM TicketPacks; DELETE FROM TicketLocks; DELETE FROM TicketTemplatesAssign; DELETE FROM Rights WHERE rgtLogin <> 'admin' OR rgtName NOT LIKE 'tick%';" &
                    "REPLACE INTO Rights VALUES ('admin','tick_create','True'),('admin','tick_journal','True'),('admin','tick_anydevision','True'),('admin','tick_lock','True'),('admin','tick_changetemplate','True')")
                pos.Program.LogIn("admin")
                action()
            End Sub)
    End Sub

    ''' <summary>Test SQL; values go in as @p0, @p1 and so on.</summary>
    Public Function Sql(text As String, ParamArray values() As Object) As Object
        Using c As New MySqlConnection(services.Session.ConnectionString), cmd As New MySqlCommand(text, c)
            c.Open()
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Sub SetRight(name As String, value As String)
        Sql("REPLACE INTO Rights VALUES ('admin', @p0, @p1)", name, value)
    End Sub

    Public Function Windows(Of T As Form)() As T()
        Return pos.Program.PrimaryWindow.MdiChildren.OfType(Of T).ToArray
    End Function

    ''' <summary>Opens the pack in its editor, as the module does, and gives the editor.</summary>
    Public Function Open(Of T As Form)(p As TicketPacks) As T
        p.Open()
        Return Windows(Of T).Last
    End Function

    ''' <summary>What a person does with the mouse or keys on a grid, raised through the grid's own handlers.</summary>
    Public Sub Fire(target As Control, method As String, e As EventArgs)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>A click on an item of the menu, as the menu reports it.</summary>
    Public Sub Choose(menu As ToolStrip, text As String)
        Fire(menu, "OnItemClicked", New ToolStripItemClickedEventArgs(menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = text)))
    End Sub

    Public Function View(grid As Control) As DataGridView
        Return grid.Controls.OfType(Of DataGridView).Single
    End Function

    ''' <summary>A new pack of the type, saved by the module's own code.</summary>
    Public Function NewPack(type As Integer, Optional devision As Integer = 1) As TicketPacks
        Dim p As New TicketPacks(0) With {.Type = type, .Devision = devision}
        Assert.True(p.Save())
        Return p
    End Function
End Module

''' <summary>What a person sees and does in the module's windows.</summary>
Public Module Screen
    ''' <summary>Answers the next dialog of the type, once it is open, as a person would.</summary>
    Public Sub Answer(Of T As Form)(handler As Action(Of T))
        Dim tm As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick,
            Sub()
                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                If f Is Nothing OrElse Not f.Visible Then Return
                tm.Stop()
                handler(f)
            End Sub
        tm.Start()
    End Sub

    ''' <summary>The module's group on the host's Sales ribbon page.</summary>
    Public Function Group() As DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Return pos.Program.PrimaryWindow.ripSales.Groups.Single(Function(g) g.Text = "Ценники")
    End Function

    Public Function Codes(grid As Xceed.Grid.GridControl) As Integer()
        Return grid.DataRows.Select(Function(r) CInt(r.Cells("itmCode").Value)).ToArray
    End Function

    Public Function Cell(grid As Xceed.Grid.GridControl, code As Integer, field As String) As Xceed.Grid.DataCell
        Return grid.DataRows.First(Function(r) CInt(r.Cells("itmCode").Value) = code).Cells(field)
    End Function

    Public Sub SelectRows(grid As Xceed.Grid.GridControl, ParamArray codes() As Integer)
        View(grid).ClearSelection()
        For Each r As Xceed.Grid.DataRow In grid.DataRows.Where(Function(x) codes.Contains(CInt(x.Cells("itmCode").Value)))
            View(grid).Rows.Cast(Of DataGridViewRow).First(Function(g) g.Tag Is r).Selected = True
        Next
    End Sub

    ''' <summary>A double-click on the good in the editor's goods browser.</summary>
    Public Sub Pick(browser As shop.ctrlBrowserGoods, code As Integer)
        Dim lst As DataGridView = DirectCast(browser.Controls.Find("lstGoods", True)(0), DataGridView)
        Dim row As Integer = lst.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("tvCode").Value) = code).Index
        Fire(lst, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, row))
    End Sub

    Public Function Entries(pack As Integer) As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM TicketPackEntry WHERE tiePack = @p0", pack))
    End Function

    Public Function Text(f As Form, name As String) As String
        Dim c As Control = f.Controls.Find(name, True)(0)
        Return If(TypeOf c Is ListBox, String.Join(";", DirectCast(c, ListBox).Items.Cast(Of Object)), c.Text)
    End Function
End Module

' Stand-in for the point-of-sale host program soldaro.pos, which can't be had: its start, main
' window, rights, log-in event, module base class and the barcode scanner (a device; here a text
' box on the main window whose Enter sends the typed barcode).
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Ribbon
Imports soldaro.services

Namespace soldaro.pos

    Public Class Program
        Public Shared Property Session As Session
        Public Shared Property PrimaryWindow As frmMain

        ''' <summary>The host's start: the login is the first argument, else admin.</summary>
        <STAThread>
        Public Shared Sub Main(args() As String)
            Application.EnableVisualStyles()
            Start(If(args.Length > 0, args(0), "admin"))
            Application.Run(PrimaryWindow)
        End Sub

        ''' <summary>Opens the session, connects the modules beside the exe, and logs the user in.</summary>
        Public Shared Sub Start(login As String)
            Session = New Session(login)
            PrimaryWindow = New frmMain
            For Each m As classEmptyJournal In LoadModules()
                If m.IsEnabled Then
                    Rights.Register(m.GetRightsDefinition())
                    m.OnConnect()
                End If
            Next
            GlobalAutentification.OnUserIn(Session)
        End Sub

        Public Shared Sub LogIn(login As String)
            Session = New Session(login)
            GlobalAutentification.OnUserIn(Session)
        End Sub

        Private Shared Iterator Function LoadModules() As IEnumerable(Of classEmptyJournal)
            Dim host As Assembly = GetType(Program).Assembly
            For Each file As String In Directory.GetFiles(Path.GetDirectoryName(New Uri(host.CodeBase).LocalPath), "*.dll")
                Dim types() As Type = {}
                Try
                    Dim a As Assembly = Assembly.LoadFrom(file)
                    If a.GetReferencedAssemblies().Any(Function(r) r.Name = host.GetName().Name) Then types = a.GetTypes()
                Catch ex As Exception
                End Try
                For Each t As Type In types
                    If Not t.IsAbstract AndAlso GetType(classEmptyJournal).IsAssignableFrom(t) Then
                        Yield DirectCast(Activator.CreateInstance(t), classEmptyJournal)
                    End If
                Next
            Next
        End Function
    End Class

    ''' <summary>The host's main window: the Sales ribbon page, the MDI area and the scanner box.</summary>
    Public Class frmMain
        Inherits Form
        Public ReadOnly ripSales As New RibbonPage("Продажи")
        Private ReadOnly txtScanner As New TextBox With {.Name = "txtScanner", .Dock = DockStyle.Left, .Width = 200}

        Public Sub New()
            Text = "Точка продаж"
            IsMdiContainer = True
            Size = New Drawing.Size(1280, 800)
            Dim tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 110}
            Dim page As New TabPage(ripSales.Text)
            page.Controls.Add(ripSales)
            tabs.TabPages.Add(page)
            Dim scanner As New Panel With {.Dock = DockStyle.Bottom, .Height = 24}
            scanner.Controls.Add(txtScanner)
            scanner.Controls.Add(New Label With {.Text = "Сканер:", .Dock = DockStyle.Left, .AutoSize = True})
            Controls.Add(tabs)
            Controls.Add(scanner)
            AddHandler txtScanner.KeyDown, AddressOf ScannerKeyDown
        End Sub

        Private Sub ScannerKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter OrElse txtScanner.Text = "" Then Return
            e.SuppressKeyPress = True
            GlobalBarcode.Scan(txtScanner.Text.Trim)
            txtScanner.Clear()
        End Sub
    End Class

    Public MustInherit Class classEmptyJournal
        Public MustOverride ReadOnly Property ID As String
        Public MustOverride ReadOnly Property Name As String

        Public Overridable ReadOnly Property IsEnabled As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overridable Function GetRightsDefinition() As RightsDefinitions
            Return Nothing
        End Function

        Public Overridable Sub OnConnect()
        End Sub
    End Class

    Public Class RightDefinition
        Public ReadOnly Property ID As String
        Public ReadOnly Property Caption As String
        Public ReadOnly Property DefaultValue As String
        Public Sub New(id As String, caption As String, defaultValue As String)
            Me.ID = id
            Me.Caption = caption
            Me.DefaultValue = defaultValue
        End Sub
    End Class

    Public Class RightsGroup
        Public ReadOnly Property ID As String
        Public ReadOnly Property Caption As String
        Public ReadOnly Property Rights As New List(Of RightDefinition)
        Public Sub New(id As String, caption As String)
            Me.ID = id
            Me.Caption = caption
        End Sub

        Public Function AddRight(id As String, caption As String, defaultValue As String) As RightDefinition
            Dim r As New RightDefinition(id, caption, defaultValue)
            Rights.Add(r)
            Return r
        End Function
    End Class

    ''' <summary>The rights a module declares, in groups, each with its default value.</summary>
    Public Class RightsDefinitions
        Public ReadOnly Property [Module] As String
        Public ReadOnly Property Groups As New List(Of RightsGroup)
        Public Sub New(moduleId As String)
            [Module] = moduleId
        End Sub

        Public Function AddGroup(id As String, caption As String) As RightsGroup
            Dim g As New RightsGroup(id, caption)
            Groups.Add(g)
            Return g
        End Function
    End Class

    Public Class Rights
        Private Shared ReadOnly c_defaults As New Dictionary(Of String, String)

        Friend Shared Sub Register(definitions As RightsDefinitions)
            If definitions Is Nothing Then Return
            For Each r As RightDefinition In definitions.Groups.SelectMany(Function(g) g.Rights)
                c_defaults(r.ID) = r.DefaultValue
            Next
        End Sub

        ''' <summary>The value granted to the current login, else the registered default, else "".</summary>
        Public Shared Function GetRight(name As String) As String
            Dim v As Object = Program.Session.Scalar("SELECT rgtValue FROM Rights WHERE rgtLogin = @p0 AND rgtName = @p1", Program.Session.CurrentLogin.Login, name)
            If v IsNot Nothing AndAlso Not IsDBNull(v) Then Return CStr(v)
            Dim d As String = ""
            c_defaults.TryGetValue(name, d)
            Return d
        End Function
    End Class

    Public Class GlobalAutentification
        Public Shared Event UserIn(session As Session)

        Friend Shared Sub OnUserIn(session As Session)
            RaiseEvent UserIn(session)
        End Sub
    End Class

    Public Class GlobalBarcode
        Public Class BarcodeDataEventArgs
            Inherits EventArgs
            Public ReadOnly Property Barcode As String
            ''' <summary>The codes of the goods the barcode names, Nothing when none.</summary>
            Public ReadOnly Property Goods As String()
            Public Property Handled As Boolean
            Public Sub New(barcode As String, goods As String())
                Me.Barcode = barcode
                Me.Goods = goods
            End Sub
        End Class

        Public Shared Event BarcodeData(bd As BarcodeDataEventArgs)

        ''' <summary>
        ''' What the scanner sends: a goods barcode names its good; a price-tag barcode "NT" + 6-digit
        ''' code + "/" + 3-digit price version names the good with that code.
        ''' </summary>
        Public Shared Function Scan(barcode As String) As BarcodeDataEventArgs
            Dim r As SessionReader
            If barcode.Length = 12 AndAlso barcode Like "NT######/###" Then
                r = Program.Session.Query("SELECT tvCode FROM Goods WHERE tvCode = @p0", CInt(barcode.Substring(2, 6)))
            Else
                r = Program.Session.Query("SELECT tvCode FROM Goods WHERE tvBarcode = @p0", barcode)
            End If
            Dim goods As New List(Of String)
            While r.Read
                goods.Add(CStr(r("tvCode")))
            End While
            r.Close()
            Dim bd As New BarcodeDataEventArgs(barcode, If(goods.Count = 0, Nothing, goods.ToArray))
            RaiseEvent BarcodeData(bd)
            Return bd
        End Function
    End Class
End Namespace

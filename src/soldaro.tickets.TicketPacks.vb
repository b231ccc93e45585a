' Holds one row of the TicketPacks table in memory, filled either from a reader the caller has
' already positioned or by querying the row by id, and writes it back through Save. Save runs the
' INSERT or UPDATE text built by SaveSQL and judges success by Session.LastException, then clears
' the changed flag and raises ObjectCreated or ObjectSaved. Setters mark the object changed and
' raise IsChanged only after LoadInfo has cleared c_Loading, so objects never filled from a row
' change their values silently. Extra values live as child elements of the tipEx XML document and
' are read and written by GetEx and SetEx. Open hands the object to the PackType definition
' selected by Type.
Imports System.Xml
Imports soldaro.services
Imports soldaro.services.SQL

Public Class TicketPacks

    ''' <summary>
    ''' The prop argument is the column name of the field that changed, for example "tipDate".
    ''' </summary>
    Public Event IsChanged(ByVal sender As Object, ByVal prop As String)
    Public Event ObjectCreated(ByVal sender As Object)
    Public Event ObjectSaved(ByVal sender As Object)

    ''' <summary>
    ''' Starts True and is cleared only at the end of LoadInfo; while set, setters store values
    ''' without marking a change or raising IsChanged.
    ''' </summary>
    Private c_Loading As Boolean = True
    Private c_Changed As Boolean = False
    ''' <summary>
    ''' Selects INSERT or UPDATE in SaveSQL and is cleared only by a successful Save.
    ''' </summary>
    Private c_IsNew As Boolean = False

    Private c_tipID As Integer
    Private c_tipType As Integer = 0
    ''' <summary>
    ''' These initializers run for every instance before any constructor body, so even a loaded
    ''' object needs a current login and division; LoadInfo then overwrites them.
    ''' </summary>
    Private c_tipGUID As Guid = Guid.NewGuid
    Private c_tipDate As Date = Now
    Private c_tipAuthor As String = program.Session.CurrentLogin.Login
    Private c_tipDevision As Integer = shop.DevisionServices.CurrentDevision.ID
    ''' <summary>
    ''' Date.MinValue stands for a NULL tipClosed column, and SaveSQL writes it back as is.
    ''' </summary>
    Private c_tipClosed As Date = Date.MinValue

    ''' <summary>
    ''' Root element must be "data" for GetEx and SetEx to work.
    ''' </summary>
    Private c_tipEx As XmlDocument

    Public ReadOnly Property IsNew() As Boolean
        Get
            Return c_IsNew
        End Get
    End Property

    Public ReadOnly Property Changed() As Boolean
        Get
            Return c_Changed
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        Get
            Return c_tipID
        End Get
    End Property

    Public Property GUID() As Guid
        Get
            Return c_tipGUID
        End Get
        Set(ByVal value As Guid)
            ' Assigning the value already held does nothing, here and in every other setter.
            If c_tipGUID <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipGUID")
                End If
                c_tipGUID = value
            End If
        End Set
    End Property

    Public Property [Date]() As Date
        Get
            Return c_tipDate
        End Get
        Set(ByVal value As Date)
            If c_tipDate <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipDate")
                End If
                c_tipDate = value
            End If
        End Set
    End Property

    Public Property Author() As String
        Get
            Return c_tipAuthor
        End Get
        Set(ByVal value As String)
            If c_tipAuthor <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipAuthor")
                End If
                c_tipAuthor = value
            End If
        End Set
    End Property

    Public Property Devision() As Integer
        Get
            Return c_tipDevision
        End Get
        Set(ByVal value As Integer)
            If c_tipDevision <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipDevision")
                End If
                c_tipDevision = value
            End If
        End Set
    End Property

    Public Property Closed() As Date
        Get
            Return c_tipClosed
        End Get
        Set(ByVal value As Date)
            If c_tipClosed <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipClosed")
                End If
                c_tipClosed = value
            End If
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return c_tipType
        End Get
        Set(ByVal value As Integer)
            If c_tipType <> value Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipType")
                End If
                c_tipType = value
            End If
        End Set
    End Property

    Private Sub LoadInfo(ByVal reader As SessionReader)
        ' Writes the fields directly rather than through the setters, so loading raises no
        ' IsChanged events.
        c_tipID = reader("tipID")
        c_tipGUID = reader("tipGUID")
        c_tipDate = reader("tipDate")
        c_tipAuthor = reader("tipAuthor")
        c_tipDevision = reader("tipDevision")
        c_tipType = reader("tipType")

        ' Each load replaces the document; LoadXml throws if the stored text is not well-formed
        ' XML.
        c_tipEx = New XmlDocument
        c_tipEx.LoadXml(reader("tipEx"))

        If Not IsDBNull(reader("tipClosed")) Then c_tipClosed = reader("tipClosed") Else c_tipClosed = Date.MinValue
        ' The object now holds the row as stored, so edits discarded by Reload no longer count.
        c_Changed = False

        ' From here on, setters report changes.
        c_Loading = False
    End Sub

    Public Function GetDefinition() As PackType
        ' Indexes PackType.Types by the type number as text, so Type 3 looks up "3".
        Return PackType.Types(CStr(Type))
    End Function

    Public Function GetEx(ByVal name As String, Optional ByVal def As String = "") As String
        ' The XmlNode indexer returns the first child element with that name; with no such element
        ' the default is returned, so GetEx("note") gives "" when <note> is absent.
        If c_tipEx("data")(name) Is Nothing Then
            Return def
        Else
            Return c_tipEx("data")(name).InnerText
        End If
    End Function

    ''' <summary>
    ''' Creates the element on first use and sets Changed even if the value is the same, but raises
    ''' no IsChanged event.
    ''' </summary>
    Public Sub SetEx(ByVal name As String, ByVal value As String)
        If c_tipEx("data")(name) Is Nothing Then
            c_tipEx("data").AppendChild(c_tipEx.CreateElement(name))
        End If
        c_tipEx("data")(name).InnerText = value
        c_Changed = True
    End Sub

    Public Property Ex() As XmlDocument
        Get
            Return c_tipEx
        End Get
        Set(ByVal value As XmlDocument)
            ' Compares serialized XML, so a different document with identical content is not
            ' assigned.
            If c_tipEx.InnerXml <> value.InnerXml Then
                If Not c_Loading Then
                    c_Changed = True
                    RaiseEvent IsChanged(Me, "tipEx")
                End If
                c_tipEx = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Does not call Read or Close on the reader; the caller must position it on a row and close it
    ''' afterwards.
    ''' </summary>
    Public Sub New(ByVal reader As SessionReader)
        LoadInfo(reader)
    End Sub

    Public Sub New(ByVal id As Integer, Optional ByVal connection As SqlClient.SqlConnection = Nothing)
        ' An id of 0 yields a new record with an empty data document and the default field values.
        If id = 0 Then
            c_IsNew = True
            c_tipEx = New XmlDocument
            c_tipEx.LoadXml("<data />")
        Else
            Dim reader As SessionReader = program.Session.ExecuteReader(String.Format("SELECT * FROM [TicketPacks] WHERE tipID = {0}", id), False, connection)
            ' When no row matches, the object is a new record with an empty data document.
            If reader.Read Then
                LoadInfo(reader)
            Else
                c_IsNew = True
                c_tipEx = New XmlDocument
                c_tipEx.LoadXml("<data />")
            End If
            ' Closed whether or not a row matched.
            reader.Close()
        End If
    End Sub

    Public Sub Reload()
        ' A new object has no stored row to read back.
        If IsNew() Then Exit Sub

        Dim reader As SessionReader = program.Session.ExecuteReader(String.Format("SELECT * FROM [TicketPacks] WHERE tipID = {0}", c_tipID), False, Nothing)
        ' If the row no longer exists, the fields and the Changed flag stay as they are.
        If reader.Read Then LoadInfo(reader)
        reader.Close()
    End Sub

    Public Function Save(Optional ByVal connection As SqlClient.SqlConnection = Nothing) As Boolean
        Dim SQL As String = SaveSQL()
        If c_IsNew Then
            ' The new id comes from the SELECT @@IDENTITY that SaveSQL appends to the INSERT.
            c_tipID = program.Session.ExecuteScalar(SQL, False, connection)
            If program.Session.LastException Is Nothing Then
                c_IsNew = False
                c_Changed = False
                RaiseEvent ObjectCreated(Me)
                Return True
            Else
                ' Flags are left untouched on failure, so calling Save again re-runs the same
                ' INSERT.
                Return False
            End If
        Else
            program.Session.Execute(SQL, False, connection)
            If program.Session.LastException Is Nothing Then
                c_Changed = False
                RaiseEvent ObjectSaved(Me)
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Function SaveSQL() As String
        Dim collection As New classSQLCollection

        With collection
            ' tipID is not among the columns; it is returned by the INSERT and used only in the
            ' UPDATE's WHERE clause.
            .Add("tipGUID", c_tipGUID, False)
            .Add("tipDate", c_tipDate, False)
            .Add("tipAuthor", c_tipAuthor, False)
            .Add("tipDevision", c_tipDevision, False)
            .Add("tipClosed", c_tipClosed, False)
            .Add("tipType", c_tipType, False)
            ' Stores the document's serialized XML, which LoadInfo parses back with LoadXml.
            .Add("tipEx", c_tipEx.InnerXml, False)
        End With

        Dim SQL As String = ""
        If c_IsNew Then
            ' @@IDENTITY yields the last identity value created in the session, which
            ' ExecuteScalar returns to Save.
            SQL = String.Format("INSERT INTO [TicketPacks]{0} SELECT @@IDENTITY", collection.InsertData)
        Else
            SQL = String.Format("UPDATE [TicketPacks]{0} WHERE tipID = {1}", collection.UpdateData, c_tipID)
        End If

        Return SQL
    End Function

    Public Sub Open()
        ' Passes this object to the definition that GetDefinition finds for its Type.
        Me.GetDefinition.Open(Me)
    End Sub

End Class

' Stand-in for ADODB (Microsoft ActiveX Data Objects), which MelleDex reaches through COM on Windows.
' It hands the SQL on to SQLite through Mono.Data.Sqlite: the Access-style connection string's
' Data Source names the SQLite file. Only the members that MelleDex calls are here.
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Connection
        Public ConnectionString As String = ""
        Friend Db As SqliteConnection

        Public ReadOnly Property State As Integer
            Get
                If Db Is Nothing Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        ''' <summary>
        ''' Only Data Source is read; Provider and any other keys are ignored, whereas ADO chooses
        ''' its OLE DB provider from Provider.
        ''' </summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "")
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim path As String = ""
            For Each part As String In Me.ConnectionString.Split(";"c)
                Dim kv() As String = part.Split(New Char() {"="c}, 2)
                If kv.Length = 2 AndAlso kv(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then path = kv(1).Trim()
            Next
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Database file not found", path)
            Db = New SqliteConnection("Data Source=" & path)
            Db.Open()
        End Sub

        ''' <summary>
        ''' Closing twice is silent here, where ADO raises an error, and recordsets opened on this
        ''' connection stay open, where ADO closes them with it.
        ''' </summary>
        Public Sub Close()
            If Db IsNot Nothing Then Db.Close()
            Db = Nothing
        End Sub
    End Class

    Public Class Parameter
        Public Name As String
        Public Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly List As New List(Of Parameter)
        Public Sub Append(ByVal p As Parameter)
            List.Add(p)
        End Sub
    End Class

    Public Class Command
        Public ActiveConnection As Connection
        Public CommandText As String = ""
        Public ReadOnly Parameters As New Parameters

        ''' <summary>
        ''' Type, Direction and Size are ignored; only the value goes on to SQLite, by position.
        ''' </summary>
        Public Function CreateParameter(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal Direction As ParameterDirectionEnum, ByVal Size As Integer, ByVal Value As Object) As Parameter
            Return New Parameter With {.Name = Name, .Value = Value}
        End Function
    End Class

    Public Class Field
        Public ReadOnly Name As String
        Private ReadOnly rs As Recordset
        Private ReadOnly index As Integer

        Friend Sub New(ByVal owner As Recordset, ByVal i As Integer, ByVal n As String)
            rs = owner : index = i : Name = n
        End Sub

        Public Property Value As Object
            Get
                Return rs.CurrentRow()(index)
            End Get
            Set(ByVal v As Object)
                If v Is Nothing Then v = DBNull.Value
                rs.SetValue(index, v)
            End Set
        End Property
    End Class

    Public Class Fields
        Private ReadOnly rs As Recordset
        Friend Sub New(ByVal owner As Recordset)
            rs = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim i As Integer
                If TypeOf Index Is String Then
                    i = rs.Columns.FindIndex(Function(c) c.Equals(CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection: " & CStr(Index))
                Else
                    i = CInt(Index)
                End If
                Return New Field(rs, i, rs.Columns(i))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return rs.Columns.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reads every row of the query at Open. AddNew starts a pending row; Update inserts it into the
    ''' query's table, or writes the changed fields of the current row back. A failed Update throws
    ''' and keeps the pending row, so the caller can change a value and try again.
    ''' </summary>
    Public Class Recordset
        Friend Columns As New List(Of String)
        Private rows As New List(Of Object())
        Private originals As New List(Of Object())
        Private pos As Integer
        Private conn As Connection
        Private table As String
        Private pending As Object()
        Private changed As New HashSet(Of Integer)
        Private isOpen As Boolean

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property State As Integer
            Get
                Return If(isOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                If Not isOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
                Return pos >= rows.Count
            End Get
        End Property

        ''' <summary>
        ''' CursorType, LockType and Options are ignored, so even a forward-only adLockReadOnly
        ''' recordset accepts Update, which ADO refuses.
        ''' </summary>
        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional ByVal Options As Integer = -1)
            Dim sql As String
            Dim values As New List(Of Object)
            If TypeOf Source Is Command Then
                Dim cmd As Command = DirectCast(Source, Command)
                sql = cmd.CommandText
                conn = cmd.ActiveConnection
                For Each p As Parameter In cmd.Parameters.List
                    values.Add(p.Value)
                Next
            Else
                sql = CStr(Source)
                conn = DirectCast(ActiveConnection, Connection)
            End If
            Dim m = Text.RegularExpressions.Regex.Match(sql, "\bFROM\s+\[?(\w+)\]?", Text.RegularExpressions.RegexOptions.IgnoreCase)
            table = If(m.Success, m.Groups(1).Value, Nothing)
            Using c As SqliteCommand = NewCommand(sql, values)
                Using r As SqliteDataReader = c.ExecuteReader()
                    Columns.Clear()
                    For i As Integer = 0 To r.FieldCount - 1
                        Columns.Add(r.GetName(i))
                    Next
                    rows.Clear()
                    originals.Clear()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        r.GetValues(row)
                        rows.Add(row)
                        originals.Add(CType(row.Clone(), Object()))
                    End While
                End Using
            End Using
            pos = 0
            isOpen = True
        End Sub

        Private Function NewCommand(ByVal sql As String, ByVal values As IEnumerable(Of Object)) As SqliteCommand
            Dim c As SqliteCommand = conn.Db.CreateCommand()
            c.CommandText = sql
            For Each v As Object In values
                c.Parameters.Add(New SqliteParameter With {.Value = If(v, DBNull.Value)})
            Next
            Return c
        End Function

        Friend Function CurrentRow() As Object()
            If pending IsNot Nothing Then Return pending
            If pos >= rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return rows(pos)
        End Function

        Friend Sub SetValue(ByVal index As Integer, ByVal v As Object)
            CurrentRow()(index) = v
            changed.Add(index)
        End Sub

        Public Sub MoveFirst()
            pos = 0
        End Sub

        ''' <summary>
        ''' At EOF this does nothing, where ADO raises an error; leaving an edited row does not save
        ''' it, unlike ADO.
        ''' </summary>
        Public Sub MoveNext()
            If pos < rows.Count Then pos += 1
        End Sub

        ''' <summary>
        ''' A second AddNew discards the first pending row, where ADO saves it with Update first.
        ''' </summary>
        Public Sub AddNew()
            pending = Enumerable.Repeat(Of Object)(DBNull.Value, Columns.Count).ToArray()
            changed.Clear()
        End Sub

        Public Sub Update()
            If table Is Nothing Then Throw New InvalidOperationException("The recordset cannot be updated.")
            Dim cols As List(Of Integer) = changed.OrderBy(Function(i) i).ToList()
            If pending IsNot Nothing Then
                Dim sql As String = "INSERT INTO [" & table & "] (" & String.Join(",", cols.Select(Function(i) "[" & Columns(i) & "]")) & ") VALUES (" & String.Join(",", cols.Select(Function(i) "?")) & ")"
                Using c As SqliteCommand = NewCommand(sql, cols.Select(Function(i) pending(i)))
                    c.ExecuteNonQuery()
                End Using
                rows.Add(pending)
                originals.Add(CType(pending.Clone(), Object()))
                pos = rows.Count - 1
                pending = Nothing
            ElseIf cols.Count > 0 Then
                ' The row is found again by the values it was read with.
                Dim original() As Object = originals(pos)
                Dim whereCols = Enumerable.Range(0, Columns.Count).ToList()
                Dim sql As String = "UPDATE [" & table & "] SET " & String.Join(",", cols.Select(Function(i) "[" & Columns(i) & "]=?")) &
                    " WHERE rowid = (SELECT rowid FROM [" & table & "] WHERE " & String.Join(" AND ", whereCols.Select(Function(i) "[" & Columns(i) & "] IS ?")) & " LIMIT 1)"
                Dim values = cols.Select(Function(i) rows(pos)(i)).Concat(whereCols.Select(Function(i) original(i)))
                Using c As SqliteCommand = NewCommand(sql, values)
                    c.ExecuteNonQuery()
                End Using
                originals(pos) = CType(rows(pos).Clone(), Object())
            End If
            changed.Clear()
        End Sub

        ''' <summary>
        ''' A pending AddNew row is dropped without error, where ADO raises one if Close comes
        ''' during an edit.
        ''' </summary>
        Public Sub Close()
            If Not isOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            isOpen = False
            rows.Clear()
            pending = Nothing
        End Sub
    End Class

End Namespace

' Stand-in for the SQL Server that the screens reach through SqlClient: a listener on 127.0.0.1 that
' speaks the part of SQL Server's TDS protocol that SqlClient uses and hands each statement to SQLite
' on one database file.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Accepts each connection on its own background thread with its own SQLite connection. Serve reads
''' one whole message, dispatches on its packet type and sends one buffered answer, so replies on
''' one connection never interleave. ExecuteRpc decodes RPCs into a statement with SQLite
''' parameters, while batches run as sent; TdsWriter rebuilds each result as TDS tokens, writing
''' metadata, then buffered rows, then the closing token. Stop closes the listener, which ends
''' AcceptClients, and then every open client.
''' </summary>
Public Class SqlServerStandIn

    Private ReadOnly mDatabaseFile As String
    Private mListener As TcpListener
    Private ReadOnly mClients As New List(Of TcpClient)

    Public Sub New(ByVal databaseFile As String)
        mDatabaseFile = databaseFile
    End Sub

    ''' <summary>
    ''' Makes a new database file from the schema and seed script.
    ''' </summary>
    Public Shared Sub CreateDatabase(ByVal databaseFile As String)
        Dim script As String
        Using reader As New StreamReader(GetType(SqlServerStandIn).Assembly.GetManifestResourceStream("schema.sql"))
            script = reader.ReadToEnd
        End Using
        Using cn As New SqliteConnection("Data Source=" & databaseFile)
            cn.Open()
            Using cmd As New SqliteCommand(script, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Starts listening on 127.0.0.1 and returns the port: the one asked for, or any free one for 0.
    ''' </summary>
    Public Function Start(ByVal port As Integer) As Integer
        mListener = New TcpListener(IPAddress.Loopback, port)
        mListener.Start()
        Dim accept As New Thread(AddressOf AcceptClients)
        accept.IsBackground = True
        accept.Start()
        Return CType(mListener.LocalEndpoint, IPEndPoint).Port
    End Function

    Public Sub [Stop]()
        mListener.Stop()
        SyncLock mClients
            For Each client As TcpClient In mClients
                client.Close()
            Next
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Try
            Do
                Dim client As TcpClient = mListener.AcceptTcpClient
                SyncLock mClients
                    mClients.Add(client)
                End SyncLock
                Dim worker As New Thread(AddressOf Serve)
                worker.IsBackground = True
                worker.Start(client)
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' Answers one connection's messages, each with one tabular result message.
    ''' </summary>
    Private Sub Serve(ByVal state As Object)
        Dim client As TcpClient = CType(state, TcpClient)
        Try
            Using stream As NetworkStream = client.GetStream, db As New SqliteConnection("Data Source=" & mDatabaseFile)
                db.Open()
                Dim type As Byte
                Dim message As Byte() = ReadMessage(stream, type)
                While message IsNot Nothing
                    Dim answer As New TdsWriter
                    Select Case type
                        Case &H12 : answer.PreloginAnswer()
                        ' Any login succeeds, because the login message is never read, so User ID
                        ' and Password go unchecked, unlike SQL Server.
                        Case &H10 : answer.LoginAnswer()
                        Case &H1 : Execute(db, answer, Encoding.Unicode.GetString(message).Substring(SkipHeaders(message) \ 2), Nothing)
                        Case &H3 : ExecuteRpc(db, answer, message)
                        ' Other packet types, attention among them, get a plain done token with no
                        ' attention flag, unlike the acknowledgement SQL Server sends.
                        Case Else : answer.Done(&HFD, 0, 0, 0)
                    End Select
                    answer.Send(stream)
                    message = ReadMessage(stream, type)
                End While
            End Using
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            client.Close()
            SyncLock mClients
                mClients.Remove(client)
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' Reads the packets of one message, until the one marked last; Nothing when the client has gone.
    ''' </summary>
    Private Shared Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header, 8) Then Return Nothing
            Dim payload(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, payload, payload.Length) Then Return Nothing
            message.Write(payload, 0, payload.Length)
            type = header(0)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray
    End Function

    Private Shared Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>
    ''' The offset past ALL_HEADERS, whose first 4 bytes give its whole length.
    ''' </summary>
    Private Shared Function SkipHeaders(ByVal message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    ''' <summary>
    ''' sp_executesql: the statement, the declarations, then one value per parameter.
    ''' </summary>
    Private Shared Sub ExecuteRpc(ByVal db As SqliteConnection, ByVal answer As TdsWriter, ByVal message As Byte())
        Dim reader As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        ' Every RPC is taken as sp_executesql. The bytes naming the procedure are skipped, not
        ' checked, and the declarations parameter is dropped, whereas SQL Server runs the
        ' procedure that is named.
        reader.BaseStream.Position = SkipHeaders(message) + 6
        Dim statement As String = Nothing
        Dim parameters As New List(Of SqliteParameter)
        Dim index As Integer = 0
        While reader.BaseStream.Position < message.Length
            Dim name As New String(reader.ReadChars(reader.ReadByte))
            reader.ReadByte()
            Dim value As Object = ReadValue(reader)
            If index = 0 Then
                statement = CStr(value)
            ElseIf index > 1 Then
                parameters.Add(New SqliteParameter(name, value))
            End If
            index += 1
        End While
        Execute(db, answer, statement, parameters)
        answer.ReturnStatus()
        answer.Done(&HFE, 0, &HE0, 0)
    End Sub

    Private Shared Function ReadValue(ByVal reader As BinaryReader) As Object
        Dim type As Byte = reader.ReadByte
        Select Case type
            Case &H26
                reader.ReadByte()
                Select Case reader.ReadByte
                    Case 0 : Return DBNull.Value
                    Case 4 : Return reader.ReadInt32
                    Case Else : Return reader.ReadInt64
                End Select
            Case &HE7
                reader.ReadBytes(7)
                Dim length As UShort = reader.ReadUInt16
                If length = &HFFFF Then Return DBNull.Value
                Return Encoding.Unicode.GetString(reader.ReadBytes(length))
            Case &H6F
                reader.ReadByte()
                If reader.ReadByte = 0 Then Return DBNull.Value
                Dim days As Integer = reader.ReadInt32
                Dim ticks As Integer = reader.ReadInt32
                Return New Date(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0))
            Case Else
                ' Only integer, text and date-time parameter values are read here. Any other
                ' SqlClient parameter type, such as bit, decimal or float, throws, whereas SQL
                ' Server accepts them.
                Throw New NotSupportedException("Parameter type " & type.ToString("X2") & " is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Runs a statement on SQLite and writes its rows, or the count of the rows it changed, or its
    ''' error. Inside an RPC the closing token is DONEINPROC.
    ''' </summary>
    Private Shared Sub Execute(ByVal db As SqliteConnection, ByVal answer As TdsWriter, ByVal statement As String, _
            ByVal parameters As List(Of SqliteParameter))
        Dim doneToken As Byte = If(parameters Is Nothing, CByte(&HFD), CByte(&HFF))
        Try
            Using cmd As New SqliteCommand(statement, db)
                If parameters IsNot Nothing Then cmd.Parameters.AddRange(parameters.ToArray)
                Using reader As SqliteDataReader = cmd.ExecuteReader
                    If reader.FieldCount = 0 Then
                        reader.Close()
                        answer.Done(doneToken, &H10, &HC3, reader.RecordsAffected)
                        Return
                    End If
                    Dim rows As New TdsWriter
                    Dim types(reader.FieldCount - 1) As Type
                    For i As Integer = 0 To types.Length - 1
                        types(i) = reader.GetFieldType(i)
                    Next
                    Dim count As Long = 0
                    While reader.Read
                        rows.Row(types, reader)
                        count += 1
                    End While
                    answer.ColumnMetadata(types, reader)
                    answer.Append(rows)
                    answer.Done(doneToken, &H10, &HC1, count)
                End Using
            End Using
        Catch ex As Exception
            answer.ErrorMessage(ex.Message)
            answer.Done(doneToken, 2, 0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tokens of one answer and sends them as packets of type 4.
    ''' </summary>
    Private Class TdsWriter

        Private ReadOnly mBuffer As New MemoryStream
        Private ReadOnly mOut As New BinaryWriter(mBuffer, Encoding.Unicode)
        Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

        Public Sub PreloginAnswer()
            ' Option table: token, offset and length (both big-endian), then the data from offset 26.
            Dim options As Byte()() = {New Byte() {0, 26, 6}, New Byte() {1, 32, 1}, New Byte() {2, 33, 1}, New Byte() {3, 34, 0}, New Byte() {4, 34, 1}}
            For Each opt As Byte() In options
                mOut.Write(New Byte() {opt(0), 0, opt(1), 0, opt(2)})
            Next
            mOut.Write(CByte(&HFF))
            ' Version 11.0, encryption not supported, instance 0, MARS off.
            mOut.Write(New Byte() {11, 0, 0, 0, 0, 0, 2, 0, 0})
        End Sub

        Public Sub LoginAnswer()
            Const Program As String = "SqlServerStandIn"
            mOut.Write(CByte(&HAD))
            mOut.Write(CShort(10 + Program.Length * 2))
            mOut.Write(New Byte() {1, &H74, 0, 0, 4})
            BVarChar(Program)
            mOut.Write(New Byte() {1, 0, 0, 0})
            mOut.Write(CByte(&HE3))
            mOut.Write(CShort(19))
            mOut.Write(CByte(4))
            BVarChar("4096")
            BVarChar("4096")
            mOut.Write(CByte(&HE3))
            mOut.Write(CShort(8))
            mOut.Write(New Byte() {7, 5})
            mOut.Write(Collation)
            mOut.Write(CByte(0))
            Done(&HFD, 0, 0, 0)
        End Sub

        Public Sub ColumnMetadata(ByVal types As Type(), ByVal reader As SqliteDataReader)
            mOut.Write(CByte(&H81))
            mOut.Write(CShort(types.Length))
            For i As Integer = 0 To types.Length - 1
                mOut.Write(0)
                mOut.Write(CShort(1))
                ' Fields that SQLite reports as Boolean, Byte or Int16 reach SqlClient as Int32,
                ' and Single or Decimal as Double, whereas SQL Server sends each column in its
                ' declared type.
                Select Case Kind(types(i))
                    Case TypeCode.Int32 : mOut.Write(New Byte() {&H26, 4})
                    Case TypeCode.Int64 : mOut.Write(New Byte() {&H26, 8})
                    Case TypeCode.DateTime : mOut.Write(New Byte() {&H6F, 8})
                    Case TypeCode.Double : mOut.Write(New Byte() {&H6D, 8})
                    Case Else
                        mOut.Write(CByte(&HE7))
                        mOut.Write(CShort(8000))
                        mOut.Write(Collation)
                End Select
                BVarChar(reader.GetName(i))
            Next
        End Sub

        Public Sub Row(ByVal types As Type(), ByVal reader As SqliteDataReader)
            mOut.Write(CByte(&HD1))
            For i As Integer = 0 To types.Length - 1
                Dim value As Object = reader.GetValue(i)
                Dim isNull As Boolean = IsDBNull(value)
                Select Case Kind(types(i))
                    Case TypeCode.Int32
                        If isNull Then mOut.Write(CByte(0)) Else mOut.Write(CByte(4)) : mOut.Write(Convert.ToInt32(value))
                    Case TypeCode.Int64
                        If isNull Then mOut.Write(CByte(0)) Else mOut.Write(CByte(8)) : mOut.Write(Convert.ToInt64(value))
                    Case TypeCode.Double
                        If isNull Then mOut.Write(CByte(0)) Else mOut.Write(CByte(8)) : mOut.Write(Convert.ToDouble(value))
                    Case TypeCode.DateTime
                        If isNull Then
                            mOut.Write(CByte(0))
                        Else
                            Dim time As Date = Convert.ToDateTime(value)
                            mOut.Write(CByte(8))
                            mOut.Write((time.Date - New Date(1900, 1, 1)).Days)
                            mOut.Write(CInt(Math.Round(time.TimeOfDay.TotalMilliseconds * 0.3)))
                        End If
                    Case Else
                        If isNull Then
                            mOut.Write(UShort.MaxValue)
                        Else
                            Dim bytes As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(value))
                            mOut.Write(CUShort(bytes.Length))
                            mOut.Write(bytes)
                        End If
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The column kinds that TDS types are chosen for; anything else goes as text.
        ''' </summary>
        Private Shared Function Kind(ByVal fieldType As Type) As TypeCode
            Select Case Type.GetTypeCode(fieldType)
                Case TypeCode.Boolean, TypeCode.Byte, TypeCode.Int16, TypeCode.Int32 : Return TypeCode.Int32
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return TypeCode.Double
                Case TypeCode.Int64, TypeCode.DateTime : Return Type.GetTypeCode(fieldType)
                Case Else : Return TypeCode.String
            End Select
        End Function

        Public Sub ErrorMessage(ByVal text As String)
            Dim body As New TdsWriter
            ' Every error carries the same number, class and state whatever went wrong, so code
            ' that checks SqlException.Number sees values SQL Server would not give for the same
            ' fault.
            body.mOut.Write(50000)
            body.mOut.Write(New Byte() {1, 16})
            body.mOut.Write(CShort(text.Length))
            body.mOut.Write(Encoding.Unicode.GetBytes(text))
            body.BVarChar("SqlServerStandIn")
            body.BVarChar("")
            body.mOut.Write(1)
            mOut.Write(CByte(&HAA))
            mOut.Write(CShort(body.mBuffer.Length))
            Append(body)
        End Sub

        Public Sub Done(ByVal token As Byte, ByVal status As Short, ByVal command As Short, ByVal count As Long)
            mOut.Write(token)
            mOut.Write(status)
            mOut.Write(command)
            mOut.Write(count)
        End Sub

        Public Sub ReturnStatus()
            mOut.Write(CByte(&H79))
            mOut.Write(0)
        End Sub

        Public Sub Append(ByVal other As TdsWriter)
            other.mBuffer.WriteTo(mBuffer)
        End Sub

        Private Sub BVarChar(ByVal text As String)
            mOut.Write(CByte(text.Length))
            mOut.Write(Encoding.Unicode.GetBytes(text))
        End Sub

        ''' <summary>
        ''' Sends the answer in packets of at most 4096 bytes, the last one marked.
        ''' </summary>
        Public Sub Send(ByVal stream As Stream)
            Dim data As Byte() = mBuffer.ToArray
            Dim offset As Integer = 0
            Dim packetId As Byte = 1
            Do
                Dim size As Integer = Math.Min(4088, data.Length - offset)
                Dim last As Boolean = offset + size = data.Length
                Dim length As Integer = size + 8
                stream.Write(New Byte() {4, CByte(If(last, 1, 0)), CByte(length \ 256), CByte(length Mod 256), 0, 0, packetId, 0}, 0, 8)
                stream.Write(data, offset, size)
                offset += size
                packetId = CByte((packetId + 1) Mod 256)
                If last Then Exit Do
            Loop
        End Sub

    End Class

End Class

' Represents one Logline row, a screenplay ID with the logline text and a current-logline flag,
' and moves it to and from SQLite. A caller first loads an existing row with InitWithID or creates
' one with InsertNewRecord, since both store the connection that Save and Delete run on. Edits go
' through the properties, which raise the dirty flag only on a real change. Save then sends an
' UPDATE only when that flag is set.
Namespace ScreenplayClasses

Public Class Logline

#Region "properties and fields"
   ''' <summary>
   ''' Cleared after every successful load, insert, update or delete.
   ''' </summary>
   Private _dirty As Boolean
   ''' <summary>
   ''' Shares its storage with the _database field the methods use, because Visual Basic matches
   ''' names without regard to case.
   ''' </summary>
   Public Property Database As SQLite.SQLiteConnection

   Public Property Dirty() As Boolean
      Get
         Return _dirty
      End Get
      Set(ByVal value As Boolean)
         _dirty = value
      End Set
   End Property

   ''' <summary>
   ''' Used as the WHERE key by Save and Delete, so it must be the key of an existing row before
   ''' either is called.
   ''' </summary>
   Private _LoglineID As Integer = 0
   Public Property LoglineID() As Integer
      Get
         Return _LoglineID
      End Get
      Set(ByVal Value As Integer)
         If _LoglineID <> Value Then
            _dirty = True
            _LoglineID = Value
         End If
      End Set
   End Property

   Private _ScreenplayID As Integer = 0
   Public Property ScreenplayID() As Integer
      Get
         Return _ScreenplayID
      End Get
      Set(ByVal Value As Integer)
         If _ScreenplayID <> Value Then
            _dirty = True
            _ScreenplayID = Value
         End If
      End Set
   End Property

   Private _Logline As String = String.Empty
   Public Property Logline() As String
      Get
         Return _Logline
      End Get
      Set(ByVal Value As String)
         If _Logline <> Value Then
            _dirty = True
            _Logline = Value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Kept as a Short and written unchanged. Setting it here does not change the flag on the
   ''' screenplay's other Logline rows.
   ''' </summary>
   Private _CurrentLoglineFlag As Short = 0
   Public Property CurrentLoglineFlag() As Short
      Get
         Return _CurrentLoglineFlag
      End Get
      Set(ByVal Value As Short)
         If _CurrentLoglineFlag <> Value Then
            _dirty = True
            _CurrentLoglineFlag = Value
         End If
      End Set
   End Property

#End Region

#Region "Methods"
   '***************************************************************************************************************
   ' Create a new instance of the Logline class
   '***************************************************************************************************************
   Public Sub New()

   End Sub

   ''' <summary>
   ''' Reads one row by key into the private fields and returns False with an appended message when
   ''' none exists. Exceptions from the query reach the caller.
   ''' </summary>
   Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
      _database = db
      ' Set before the query runs, so a failed lookup still leaves this key and the connection in
      ' place.
      _LoglineID = ID
      Dim sql As String
      sql = "SELECT ScreenplayID,Logline,CurrentLoglineFlag FROM Logline WHERE LoglineID = @LoglineID"
      Try
         Using command As New SQLite.SQLiteCommand(sql, _database)
            command.Parameters.Add("@LoglineID", DbType.Int32)
            command.Parameters("@LoglineID").Value = ID
            Using adapter As New SQLite.SQLiteDataAdapter
               Dim DT As New DataTable
               adapter.SelectCommand = command
               adapter.Fill(DT)
               If DT.Rows.Count = 0 Then
                  ' No rows in the table with the passed-in ID
                  ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in Logline." & vbCrLf
                  Return False
               Else
                  Dim row As DataRow = DT.Rows(0) ' there should be only one row
                  _ScreenplayID = row.Item("ScreenplayID")
                  ' Each column is converted to the field's type on assignment.
                  _Logline = row.Item("Logline")
                  _CurrentLoglineFlag = row.Item("CurrentLoglineFlag")
                  _dirty = False
                  Return True
               End If
            End Using
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function
   ''' <summary>
   ''' Takes its connection from the argument, so a Logline built with New can be inserted without
   ''' calling InitWithID.
   ''' </summary>
   Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
      _database = db
      Dim sql As String = String.Empty
      Try
         ' Let's do the insert
         Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            sql = "INSERT INTO Logline (ScreenplayID,Logline,CurrentLoglineFlag) " & _
               "VALUES (@ScreenplayID,@Logline,@CurrentLoglineFlag);SELECT last_insert_rowid() from Logline"
            command.CommandText = sql
            If AddParameters(command) = False Then
               ErrorMessage = ErrorMessage & "Unable to insert the new row in Logline." & vbCrLf
               Return False
            End If
            ' A result of zero counts as failure, and the previous key is kept.
            Dim AutoID As Integer = command.ExecuteScalar
            If AutoID = 0 Then
               ErrorMessage = ErrorMessage & "Unable to insert the new row in Logline." & vbCrLf
               Return False
            End If
            _LoglineID = AutoID
            _dirty = False
            Return True
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function
   ''' <summary>
   ''' Returning True when not dirty lets callers call Save freely after edits that may not have
   ''' changed anything.
   ''' </summary>
   Public Function Save(ByRef ErrorMessage As String) As Boolean
      If _dirty = False Then Return True
      Try
         Dim sql As String = String.Empty
         Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            sql = "UPDATE Logline "
            sql = sql & "SET ScreenplayID = @ScreenplayID,Logline = @Logline,CurrentLoglineFlag = @CurrentLoglineFlag "
            sql = sql & "WHERE LoglineID = @LoglineID"
            command.CommandText = sql
            ' The key parameter is bound by name alongside the three added by AddParameters.
            command.Parameters.Add("@LoglineID", DbType.Int32)
            command.Parameters("@LoglineID").Value = _LoglineID
            If AddParameters(command) = False Then
               ErrorMessage = ErrorMessage & "Unable to update Logline." & vbCrLf
               Return False
            End If
            ' Let's do the update
            Dim RowCount As Integer
            RowCount = command.ExecuteNonQuery()
            ' Zero affected rows means the stored key matches no row, for example after Delete,
            ' and Dirty stays set.
            If RowCount = 0 Then
               ErrorMessage = ErrorMessage & "Unable to update Logline." & vbCrLf
               Return False
            End If
            _dirty = False
            Return True
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function
   ''' <summary>
   ''' Removes the row with the stored key but leaves the object's values intact, so InsertNewRecord
   ''' could re-create it under a new key.
   ''' </summary>
   Public Function Delete(ByRef ErrorMessage As String) As Boolean
      Try
         ' Let's do the delete
         Dim sql As String
         sql = "DELETE FROM Logline WHERE LoglineID = @LoglineID"
         Using command As SQLite.SQLiteCommand = _database.CreateCommand
            command.Connection = _database
            command.CommandText = sql
            command.Parameters.Add("@LoglineID", DbType.Int32)
            command.Parameters("@LoglineID").Value = _LoglineID
            Dim RowCount As Integer
            RowCount = command.ExecuteNonQuery()
            If RowCount = 0 Then
               ErrorMessage = ErrorMessage & "Unable to delete from Logline." & vbCrLf
               Return False
            End If
            _dirty = False
            Return True
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function

   ''' <summary>
   ''' Binds the three non-key fields by name for both the INSERT and UPDATE statements. It returns
   ''' True or lets an exception escape.
   ''' </summary>
   Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
      Try
         command.Parameters.Add("@ScreenplayID", DbType.Int32)
         command.Parameters("@ScreenplayID").Value = _ScreenplayID
         command.Parameters.Add("@Logline", DbType.String)
         command.Parameters("@Logline").Value = _Logline
         command.Parameters.Add("@CurrentLoglineFlag", DbType.Int16)
         command.Parameters("@CurrentLoglineFlag").Value = _CurrentLoglineFlag
         Return True
      Catch ex As Exception
         Throw
      End Try
   End Function
#End Region

End Class
End Namespace

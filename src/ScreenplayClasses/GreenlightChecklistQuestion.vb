' Maps one row of the GreenlightChecklistQuestion table to an object holding a screenplay ID, a
' question number and an answer, and loads, inserts, updates and deletes that row over a SQLite
' connection. InitWithID and InsertNewRecord store the connection they are given, and Save and
' Delete then use it, so one of the two (or the Database property) must be set first. Setters
' raise the dirty flag only on a real change, and each successful database call clears it.
' Failures come back as False plus text appended to the caller's ErrorMessage.
Namespace ScreenplayClasses

Public Class GreenlightChecklistQuestion

#Region "properties and fields"
   ''' <summary>
   ''' Save reads this flag to decide whether an UPDATE is needed at all.
   ''' </summary>
   Private _dirty As Boolean
   ''' <summary>
   ''' Being auto-implemented, its backing field is _Database, which the methods reach as _database
   ''' because Visual Basic names are case-insensitive.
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
   ''' Zero until a load or insert sets it. Save and Delete put it in their WHERE clause, so
   ''' changing it through the property points those calls at a different row.
   ''' </summary>
   Private _GreenlightChecklistQuestionID As Integer = 0
   Public Property GreenlightChecklistQuestionID() As Integer
      Get
         Return _GreenlightChecklistQuestionID
      End Get
      Set(ByVal Value As Integer)
         If _GreenlightChecklistQuestionID <> Value Then
            _dirty = True
            _GreenlightChecklistQuestionID = Value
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

   Private _QuestionNumber As Short = 0
   Public Property QuestionNumber() As Short
      Get
         Return _QuestionNumber
      End Get
      Set(ByVal Value As Short)
         ' Comparing first means assigning an equal value, for example QuestionNumber 3 over 3,
         ' leaves Dirty unchanged.
         If _QuestionNumber <> Value Then
            _dirty = True
            _QuestionNumber = Value
         End If
      End Set
   End Property

   Private _Answer As String = String.Empty
   Public Property Answer() As String
      Get
         Return _Answer
      End Get
      Set(ByVal Value As String)
         ' Visual Basic's string <> treats Nothing and an empty string as equal, so replacing ""
         ' with Nothing does not mark the object dirty.
         If _Answer <> Value Then
            _dirty = True
            _Answer = Value
         End If
      End Set
   End Property

#End Region

#Region "Methods"
   '***************************************************************************************************************
   ' Create a new instance of the GreenlightChecklistQuestion class
   '***************************************************************************************************************
   Public Sub New()

   End Sub

   ''' <summary>
   ''' Fills the fields directly, bypassing the setters, then clears Dirty so an immediate Save
   ''' writes nothing. When no row matches, it returns False but the key and connection stay stored.
   ''' </summary>
   Public Function InitWithID(ByVal ID As Integer, ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
      _database = db
      _GreenlightChecklistQuestionID = ID
      Dim sql As String
      sql = "SELECT ScreenplayID,QuestionNumber,Answer FROM GreenlightChecklistQuestion WHERE GreenlightChecklistQuestionID = @GreenlightChecklistQuestionID"
      Try
         Using command As New SQLite.SQLiteCommand(sql, _database)
         command.Parameters.Add("@GreenlightChecklistQuestionID", DbType.Int32)
         command.Parameters("@GreenlightChecklistQuestionID").Value = ID
         Using adapter As New SQLite.SQLiteDataAdapter
         Dim DT As New DataTable
         adapter.SelectCommand = command
         adapter.Fill(DT)
         If DT.Rows.Count = 0 Then
            ' No rows in the table with the passed-in ID
            ErrorMessage = ErrorMessage & "Record with ID = " & ID.ToString & " doesn't exist in GreenlightChecklistQuestion." & vbCrLf
            Return False
         Else
            Dim row As DataRow = DT.Rows(0) ' there should be only one row
            ' Column values arrive as Object and are converted to Integer, Short and String on
            ' assignment.
            _ScreenplayID = row.Item("ScreenplayID")
            _QuestionNumber = row.Item("QuestionNumber")
            _Answer = row.Item("Answer")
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
   ''' Inserts the current field values as a new row, ignoring any key already held, and keeps the
   ''' key SQLite assigns.
   ''' </summary>
   Public Function InsertNewRecord(ByRef db As SQLite.SQLiteConnection, ByRef ErrorMessage As String) As Boolean
      _database = db
      Dim sql As String = String.Empty
      Try
         ' Let's do the insert
         Using command As SQLite.SQLiteCommand = _database.CreateCommand
         command.Connection = _database
         sql = "INSERT INTO GreenlightChecklistQuestion (ScreenplayID,QuestionNumber,Answer) " & _
            "VALUES (@ScreenplayID,@QuestionNumber,@Answer);SELECT last_insert_rowid() from GreenlightChecklistQuestion"
         command.CommandText = sql
         If AddParameters(command) = False Then
            ErrorMessage = ErrorMessage & "Unable to insert the new row in GreenlightChecklistQuestion." & vbCrLf
            Return False
         End If
         ' The scalar result is taken as the new key; zero is reported as a failed insert and
         ' leaves the old key in place.
         Dim AutoID As Integer = command.ExecuteScalar
         If AutoID = 0 Then
            ErrorMessage = ErrorMessage & "Unable to insert the new row in GreenlightChecklistQuestion." & vbCrLf
            Return False
         End If
         _GreenlightChecklistQuestionID = AutoID
         _dirty = False
         Return True
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Function
   ''' <summary>
   ''' A zero row count means no row has the stored key; the method then returns False with Dirty
   ''' still set.
   ''' </summary>
   Public Function Save(ByRef ErrorMessage As String) As Boolean
      If _dirty = False Then Return True
      Try
         Dim sql As String = String.Empty
         Using command As SQLite.SQLiteCommand = _database.CreateCommand
         command.Connection = _database
         sql = "UPDATE GreenlightChecklistQuestion "
         sql = sql & "SET ScreenplayID = @ScreenplayID,QuestionNumber = @QuestionNumber,Answer = @Answer "
         sql = sql & "WHERE GreenlightChecklistQuestionID = @GreenlightChecklistQuestionID"
         command.CommandText = sql
         ' The key is bound here and the other fields by AddParameters; binding is by name, so the
         ' order of adding does not matter.
         command.Parameters.Add("@GreenlightChecklistQuestionID", DbType.Int32)
         command.Parameters("@GreenlightChecklistQuestionID").Value = _GreenlightChecklistQuestionID
         If AddParameters(command) = False Then
            ErrorMessage = ErrorMessage & "Unable to update GreenlightChecklistQuestion." & vbCrLf
            Return False
         End If
         ' Let's do the update
         Dim RowCount As Integer
         RowCount = command.ExecuteNonQuery()
         If RowCount = 0 Then
            ErrorMessage = ErrorMessage & "Unable to update GreenlightChecklistQuestion." & vbCrLf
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
   ''' The object keeps its key and field values after the row is gone, so a second Delete finds
   ''' zero rows and returns False.
   ''' </summary>
   Public Function Delete(ByRef ErrorMessage As String) As Boolean
      Try
         ' Let's do the delete
         Dim sql As String
         sql = "DELETE FROM GreenlightChecklistQuestion WHERE GreenlightChecklistQuestionID = @GreenlightChecklistQuestionID"
         Dim command As SQLite.SQLiteCommand
         command = _database.CreateCommand
         Using command
         command.Connection = _database
         command.CommandText = sql
         command.Parameters.Add("@GreenlightChecklistQuestionID", DbType.Int32)
         command.Parameters("@GreenlightChecklistQuestionID").Value = _GreenlightChecklistQuestionID
         Dim RowCount As Integer
         RowCount = command.ExecuteNonQuery()
         If RowCount = 0 Then
            ErrorMessage = ErrorMessage & "Unable to delete from GreenlightChecklistQuestion." & vbCrLf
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
   ''' Supplies the parameter names shared by the INSERT and UPDATE text, so a column rename must
   ''' change all three together.
   ''' </summary>
   Private Function AddParameters(ByRef command As SQLite.SQLiteCommand) As Boolean
      Try
         command.Parameters.Add("@ScreenplayID", DbType.Int32)
         command.Parameters("@ScreenplayID").Value = _ScreenplayID
         command.Parameters.Add("@QuestionNumber", DbType.Int16)
         command.Parameters("@QuestionNumber").Value = _QuestionNumber
         command.Parameters.Add("@Answer", DbType.String)
         command.Parameters("@Answer").Value = _Answer
         Return True
      Catch ex As Exception
         Throw
      End Try
   End Function
#End Region

End Class
End Namespace

' Provides typed access to rows of two tables in the AuditData dataset. AntiCoagPatientsRow
' members test whether individual columns are empty and clear them. DepressionPatientsRow members
' read and write each column as a .NET value. Every member finds its DataColumn through a per-row
' reference to the owning typed table, then goes through the DataRow indexer or DataRow.IsNull, so
' changes update the row's values, raise the table's column-change events and are tracked by
' AcceptChanges and RejectChanges. A typed getter on a column holding DBNull throws
' StrongTypingException, so callers test for null first when a column may be empty.
Option Strict Off
Option Explicit On

Partial Public Class AuditData
    Inherits Global.System.Data.DataSet

    Partial Public Class AntiCoagPatientsRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Typed table this row belongs to. Every method below takes its column objects from it
        ''' instead of looking columns up by name. It must reference the row's table before any
        ''' member is called, or the column access fails with NullReferenceException.
        ''' </summary>
        Private tableAntiCoagPatients As AntiCoagPatientsDataTable

        ''' <summary>
        ''' Clears Payment by storing Convert.DBNull, which is the same object as DBNull.Value.
        ''' Afterwards DataRow.IsNull on that column returns True.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetPaymentNull()
            ' Writing through the row indexer records the change in the row's versions. An
            ' Unchanged row becomes Modified, and RejectChanges can restore the previous Payment
            ' value.
            Me(Me.tableAntiCoagPatients.PaymentColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Returns True when NodeID holds DBNull. DataRow.IsNull checks the row's default version,
        ''' so during an open edit it tests the proposed value rather than the committed one.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsNodeIDNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.NodeIDColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetNodeIDNull()
            ' If NodeID was defined with AllowDBNull = False, this assignment throws
            ' NoNullAllowedException and the cell keeps its old value.
            Me(Me.tableAntiCoagPatients.NodeIDColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Tells an empty WarfarinStarted apart from a stored value without attempting any
        ''' conversion. DBNull cannot be cast to a typed value, so testing first avoids an
        ''' exception.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsWarfarinStartedNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.WarfarinStartedColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetWarfarinStartedNull()
            ' Convert.DBNull is the DBNull.Value singleton. After this line, comparing the cell
            ' with DBNull.Value and calling IsWarfarinStartedNull both detect the cleared state.
            Me(Me.tableAntiCoagPatients.WarfarinStartedColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A newly added row whose DomiciliaryVisits column has no DefaultValue returns True here,
        ''' because new rows start with DBNull in columns without a default.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsDomiciliaryVisitsNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.DomiciliaryVisitsColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetDomiciliaryVisitsNull()
            ' Storing DBNull raises ColumnChanging and ColumnChanged like any other value, so
            ' table event handlers see DBNull as the proposed value and can react to the clear.
            Me(Me.tableAntiCoagPatients.DomiciliaryVisitsColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A cell holding an empty string is not DBNull, so this returns False for it. Only a
        ''' genuine DBNull gives True.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsSeenByNameNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.SeenByNameColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetSeenByNameNull()
            ' On a deleted row this write throws DeletedRowInaccessibleException, as any indexer
            ' write does. A detached row that has not yet been added to the table accepts it.
            Me(Me.tableAntiCoagPatients.SeenByNameColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Lets callers skip rows without a DiagnosisReadCode by a plain test instead of catching
        ''' an exception from a typed read.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsDiagnosisReadCodeNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.DiagnosisReadCodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetDiagnosisReadCodeNull()
            ' Inside a BeginEdit/EndEdit block the DBNull becomes the proposed value. It replaces
            ' the current value only when EndEdit runs, and CancelEdit discards it.
            Me(Me.tableAntiCoagPatients.DiagnosisReadCodeColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Separates an unset Enabled cell from any stored value, including one equal to False or
        ''' zero, which count as present.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsEnabledNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.EnabledColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetEnabledNull()
            ' Clearing Enabled leaves the other columns untouched. Only this cell's value and the
            ' row's state change.
            Me(Me.tableAntiCoagPatients.EnabledColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Tests the column named IsDeducted; the repeated Is comes from joining the method prefix
        ''' with that column name.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsIsDeductedNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.IsDeductedColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetIsDeductedNull()
            ' Clears IsDeducted. Because a cleared flag is neither True nor False, code that reads
            ' it later should call IsIsDeductedNull before converting.
            Me(Me.tableAntiCoagPatients.IsDeductedColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' True when no DeductionDate is stored. DBNull is the only way an absent date can be
        ''' represented here, since a Date value itself always holds some moment.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsDeductionDateNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.DeductionDateColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetDeductionDateNull()
            ' Clears DeductionDate while leaving IsDeducted as it is. The two columns are not kept
            ' consistent by this class, so callers must update both when that matters.
            Me(Me.tableAntiCoagPatients.DeductionDateColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The lowercase d matches the column's spelling. Visual Basic callers may use any casing
        ''' because identifiers are case-insensitive, but callers in case-sensitive languages must
        ''' match it exactly.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsCompletiondateNull() As Boolean
            Return Me.IsNull(Me.tableAntiCoagPatients.CompletiondateColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetCompletiondateNull()
            ' The last of the clearing methods. Like the others it needs the cached table
            ' reference and a row that is not deleted.
            Me(Me.tableAntiCoagPatients.CompletiondateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    Partial Public Class DepressionPatientsRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The table creates rows through a DataRowBuilder, which DataTable supplies when NewRow or
        ''' a data load builds a row. Being Friend stops code outside this assembly from
        ''' constructing rows directly.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            ' The base constructor must run first: it attaches the row to its table, and Me.Table
            ' is only available after that.
            MyBase.New(rb)
            ' Caches the owning table as its typed class so each property below can reach its
            ' column objects directly. If the row's table is some other type, the CType throws
            ' InvalidCastException during construction.
            Me.tableDepressionPatients = CType(Me.Table, DepressionPatientsDataTable)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PatientKey() As String
            Get
                Try
                    ' CType from Object does a runtime conversion, and converting DBNull to String
                    ' throws InvalidCastException. The Catch turns that into a
                    ' StrongTypingException naming the column, keeping the original exception as
                    ' InnerException.
                    Return CType(Me(Me.tableDepressionPatients.PatientKeyColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PatientKey' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The column's DataType decides what is accepted, and the write raises the table's
                ' column-change events before the value is stored.
                Me(Me.tableDepressionPatients.PatientKeyColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property CHINumber() As String
            Get
                Try
                    ' Because the conversion runs at runtime, a number stored in the cell would
                    ' come back as its text; for example, 42 is returned as "42".
                    Return CType(Me(Me.tableDepressionPatients.CHINumberColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CHINumber' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.CHINumberColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Surname() As String
            Get
                Try
                    Return CType(Me(Me.tableDepressionPatients.SurnameColumn), String)
                Catch e As Global.System.InvalidCastException
                    ' The message is fixed text naming the column and table. Handlers should catch
                    ' StrongTypingException by type rather than parse this message.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Surname' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.SurnameColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Forename() As String
            Get
                Try
                    Return CType(Me(Me.tableDepressionPatients.ForenameColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Forename' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' An empty string is stored as an empty string, not as DBNull, so the cell still
                ' counts as non-null afterwards.
                Me(Me.tableDepressionPatients.ForenameColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DateOfBirth() As Date
            Get
                Try
                    ' Converting DBNull to Date throws InvalidCastException, so an unset birth
                    ' date surfaces as StrongTypingException rather than as Date's default value.
                    ' A String cell holding a parseable date would also convert, using
                    ' current-culture parsing.
                    Return CType(Me(Me.tableDepressionPatients.DateOfBirthColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateOfBirth' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Date is a value type, so Nothing passed to this setter arrives as Date's default
                ' value and is stored as that value, not as DBNull.
                Me(Me.tableDepressionPatients.DateOfBirthColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property SeenByClinicianCode() As String
            Get
                Try
                    Return CType(Me(Me.tableDepressionPatients.SeenByClinicianCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    ' The two literals joined with & form a single message that ends in DBNull.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeenByClinicianCode' in table 'DepressionPatients' is DBNull" & _
                            ".", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.SeenByClinicianCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property RegisteredClinicianCode() As String
            Get
                Try
                    Return CType(Me(Me.tableDepressionPatients.RegisteredClinicianCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    ' As with every getter here, only InvalidCastException is wrapped. Other
                    ' exceptions from the indexer, such as reading a deleted row, propagate
                    ' unchanged.
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RegisteredClinicianCode' in table 'DepressionPatients' is DB" & _
                            "Null.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.RegisteredClinicianCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Readcode() As String
            Get
                Try
                    ' Returns the Readcode text exactly as stored, with no trimming or case
                    ' change.
                    Return CType(Me(Me.tableDepressionPatients.ReadcodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Readcode' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.ReadcodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property EncounterKey() As String
            Get
                Try
                    ' If EncounterKey is read in a loop over many rows, an empty cell in any row
                    ' stops the loop with StrongTypingException unless the caller checks first.
                    Return CType(Me(Me.tableDepressionPatients.EncounterKeyColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EncounterKey' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.EncounterKeyColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property StartDate() As Date
            Get
                Try
                    ' Reads StartDate from the row's default version. During an open BeginEdit
                    ' this is the proposed value, not the last committed one.
                    Return CType(Me(Me.tableDepressionPatients.StartDateColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'StartDate' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableDepressionPatients.StartDateColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DateRecorded() As Date
            Get
                Try
                    ' DateRecorded follows the same conversion rules as StartDate: a stored Date
                    ' is returned unchanged and DBNull raises StrongTypingException.
                    Return CType(Me(Me.tableDepressionPatients.DateRecordedColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateRecorded' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableDepressionPatients.DateRecordedColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Extension() As String
            Get
                Try
                    ' Extension is read as text; any other stored type is converted to its string
                    ' form by the runtime conversion.
                    Return CType(Me(Me.tableDepressionPatients.ExtensionColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Extension' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.ExtensionColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Included() As Boolean
            Get
                Try
                    ' Converting Object to Boolean accepts a stored Boolean, a number (non-zero
                    ' reads as True) and the strings True and False. DBNull is the case that
                    ' fails.
                    Return CType(Me(Me.tableDepressionPatients.IncludedColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Included' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' False is a real value, so after this write the cell is non-null even when value
                ' is False.
                Me(Me.tableDepressionPatients.IncludedColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property OnRegister() As Boolean
            Get
                Try
                    ' OnRegister is read the same way as Included; a stored 0 reads as False and 1
                    ' as True.
                    Return CType(Me(Me.tableDepressionPatients.OnRegisterColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OnRegister' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableDepressionPatients.OnRegisterColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Points() As Short
            Get
                Try
                    ' A stored Short comes back unchanged; for example, 12 reads back as 12. If
                    ' the cell held a wider number outside the Short range, the conversion raises
                    ' OverflowException, which passes through because the Catch handles only
                    ' InvalidCastException.
                    Return CType(Me(Me.tableDepressionPatients.PointsColumn), Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Points' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Short)
                ' The setter takes a Short, so values outside the Short range are rejected by the
                ' compiler or caller before they reach the column.
                Me(Me.tableDepressionPatients.PointsColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Script() As String
            Get
                Try
                    ' Script text is returned as stored; a very long value is not truncated here.
                    Return CType(Me(Me.tableDepressionPatients.ScriptColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Script' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.ScriptColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property SelfHelp() As Boolean
            Get
                Try
                    ' SelfHelp follows the Boolean rules described for Included.
                    Return CType(Me(Me.tableDepressionPatients.SelfHelpColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SelfHelp' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableDepressionPatients.SelfHelpColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Diagnosis() As String
            Get
                Try
                    ' Diagnosis and DiagnosisText are separate columns; reading one never consults
                    ' the other.
                    Return CType(Me(Me.tableDepressionPatients.DiagnosisColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Diagnosis' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.DiagnosisColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PHQ9() As String
            Get
                Try
                    ' PHQ9 is exposed as a String, so any numeric meaning must be parsed by the
                    ' caller after this read.
                    Return CType(Me(Me.tableDepressionPatients.PHQ9Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PHQ9' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.PHQ9Column) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ManPlan() As String
            Get
                Try
                    ' ManPlan is read as text; an empty cell throws rather than returning an empty
                    ' string.
                    Return CType(Me(Me.tableDepressionPatients.ManPlanColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ManPlan' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.ManPlanColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Pass() As Boolean
            Get
                Try
                    ' Pass reads with the same Boolean conversion as the other flag properties, so
                    ' only DBNull makes it throw.
                    Return CType(Me(Me.tableDepressionPatients.PassColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pass' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableDepressionPatients.PassColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DateRemoved() As Date
            Get
                Try
                    ' DateRemoved is read like the other dates. An empty cell is the usual state
                    ' for a row never removed, so callers should test for null before reading.
                    Return CType(Me(Me.tableDepressionPatients.DateRemovedColumn), Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DateRemoved' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Assigning here marks the row as changed, just as for any other column.
                Me(Me.tableDepressionPatients.DateRemovedColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DiagnosisText() As String
            Get
                Try
                    Return CType(Me(Me.tableDepressionPatients.DiagnosisTextColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DiagnosisText' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.DiagnosisTextColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DiagSort() As String
            Get
                Try
                    ' DiagSort is returned as a plain String. Sorting by it in a DataView compares
                    ' it as text, so for example "10" orders before "9".
                    Return CType(Me(Me.tableDepressionPatients.DiagSortColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DiagSort' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.DiagSortColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Sex() As String
            Get
                Try
                    ' Sex is returned exactly as stored; no mapping between codes is done here.
                    Return CType(Me(Me.tableDepressionPatients.SexColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sex' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.SexColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Payment() As Decimal
            Get
                Try
                    ' A stored 12.50D comes back unchanged, with no rounding, while DBNull yields
                    ' StrongTypingException.
                    Return CType(Me(Me.tableDepressionPatients.PaymentColumn), Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Payment' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableDepressionPatients.PaymentColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property NodeID() As Short
            Get
                Try
                    ' NodeID is read as a Short with the same overflow behaviour described for
                    ' Points.
                    Return CType(Me(Me.tableDepressionPatients.NodeIDColumn), Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NodeID' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Short)
                Me(Me.tableDepressionPatients.NodeIDColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property SeenByName() As String
            Get
                Try
                    ' SeenByName may be empty while SeenByClinicianCode is filled; each property
                    ' reads its own column independently.
                    Return CType(Me(Me.tableDepressionPatients.SeenByNameColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeenByName' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableDepressionPatients.SeenByNameColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Active() As Boolean
            Get
                Try
                    ' Active is read like the other Boolean columns.
                    Return CType(Me(Me.tableDepressionPatients.ActiveColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Active' in table 'DepressionPatients' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' This is the last typed setter. Like the rest it writes through the cached
                ' table's column object, so it depends on the constructor having set that
                ' reference.
                Me(Me.tableDepressionPatients.ActiveColumn) = value
            End Set
        End Property

    End Class

End Class

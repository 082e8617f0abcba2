' Base class for a named, typed value that the generator fills in. It carries a SQL type name with
' its SqlDbType, a description, an ordinal, foreign-key names, a load status from profile reading
' and the chosen fill strategy. Subclasses implement Write and Read for the profile and Generate
' and Reset for producing values, and two shared helpers serve the field-select and from-SQL
' strategies. Several setters raise DataChangedW on the owning database, and both helpers set its
' AbortGen flag when an exception occurs.
Imports System.IO
Public MustInherit Class JSParameter
    'Parameter Name
    Private m_strParameterName As String
    'Parameter Type
    Private m_strParameterType As String
    Private m_strDescription As String
    Private m_intOrdinal As Integer
    'SqlDbType
    Private m_enumSqlDBType As System.Data.SqlDbType
    'Foreign Key table name
    Private m_strFKTable As String = ""
    'Foreign Key field name
    Private m_strFKField As String = ""
    'The database object
    Friend m_objMyDB As JumpStart.JSDatabase
    'Used for Lookup types.
    Protected m_strFieldSelectValue As String
    'Lookup type Value retrieved.
    Protected m_strLookUpClass As JumpStart.JSLookupValues
    'Type of generation used
    Protected m_intGenType As enumFillTypes = enumFillTypes.ftDefault
    'Holds the SQL used to generate it's values
    Protected m_strSQLGenQuery As String
    ''' <summary>
    ''' Starts as lsNotRead, so a parameter that no profile line reached still reports that it was
    ''' not read.
    ''' </summary>
    Private m_LoadStatus As Integer = enumLoadStatus.lsNotRead
    Private m_LoadStatusDetails As String
    ''' <summary>
    ''' GenType holds one of these values; JSField_Unsupported.Reset builds the lookup only for
    ''' ftFieldSelect, and that lookup is what Generate_FieldSelect reads.
    ''' </summary>
    Public Enum enumFillTypes
        ftDefault = 0
        ftPureRandom = 1
        ftFieldSelect = 2
        ftWeightedRandom = 3
        ftIncrementing = 4
        ftFormatted = 5
        ftFromSQL = 6
    End Enum

    ''' <summary>
    ''' Unlike the TypeName, Description and Ordinal setters, changing GenType does not raise
    ''' DataChangedW.
    ''' </summary>
    Public Property GenType() As enumFillTypes
        Get
            Return m_intGenType
        End Get
        Set(ByVal Value As enumFillTypes)
            m_intGenType = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; subclasses fill m_strFieldSelectValue, and Reset passes it to
    ''' JSLookupValues, which needs schema.table.column form.
    ''' </summary>
    Public ReadOnly Property FieldSelectValue() As String
        Get
            Return m_strFieldSelectValue
        End Get
    End Property

    Public ReadOnly Property ParameterName() As String
        Get
            Return m_strParameterName
        End Get
    End Property

    Public Property TypeName() As String
        Get
            Return m_strParameterType
        End Get
        Set(ByVal value As String)
            ' When the same name is assigned again, both the remapping and the change flag are
            ' skipped.
            If value <> m_strParameterType Then
                m_strParameterType = value
                ' Maps SQL Server type names to SqlDbType, with numeric sharing Decimal; a name
                ' not listed updates TypeName but leaves SQLDbType at its previous value, which is
                ' BigInt, the enum's zero value, if nothing was ever mapped.
                Select Case value
                    Case "bit" : m_enumSqlDBType = SqlDbType.Bit
                    Case "datetime" : m_enumSqlDBType = SqlDbType.DateTime
                    Case "smalldatetime" : m_enumSqlDBType = SqlDbType.SmallDateTime

                    Case "decimal" : m_enumSqlDBType = SqlDbType.Decimal
                    Case "float" : m_enumSqlDBType = SqlDbType.Float
                    Case "numeric" : m_enumSqlDBType = SqlDbType.Decimal
                    Case "real" : m_enumSqlDBType = SqlDbType.Real
                    Case "money" : m_enumSqlDBType = SqlDbType.Money
                    Case "smallmoney" : m_enumSqlDBType = SqlDbType.SmallMoney

                    Case "bigint" : m_enumSqlDBType = SqlDbType.BigInt
                    Case "int" : m_enumSqlDBType = SqlDbType.Int
                    Case "smallint" : m_enumSqlDBType = SqlDbType.SmallInt
                    Case "tinyint" : m_enumSqlDBType = SqlDbType.TinyInt

                    Case "char" : m_enumSqlDBType = SqlDbType.Char
                    Case "nchar" : m_enumSqlDBType = SqlDbType.NChar
                    Case "ntext" : m_enumSqlDBType = SqlDbType.NText
                    Case "nvarchar" : m_enumSqlDBType = SqlDbType.NVarChar
                    Case "text" : m_enumSqlDBType = SqlDbType.Text
                    Case "varchar" : m_enumSqlDBType = SqlDbType.VarChar
                End Select
                m_objMyDB.DataChangedW = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(ByVal value As String)
            If value <> m_strDescription Then
                m_strDescription = value
                m_objMyDB.DataChangedW = True
            End If
        End Set
    End Property

    Public Property Ordinal() As Integer
        Get
            Return m_intOrdinal
        End Get
        Set(ByVal Value As Integer)
            If Value <> m_intOrdinal Then
                m_intOrdinal = Value
                m_objMyDB.DataChangedW = True
            End If
        End Set
    End Property

    Public Property ForeignKeyTable() As String
        Get
            Return m_strFKTable
        End Get
        Set(ByVal Value As String)
            ' This setter, like ForeignKeyField and SQLGenQuery, raises DataChangedW even when the
            ' new value equals the old one.
            m_strFKTable = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Public Property ForeignKeyField() As String
        Get
            Return m_strFKField
        End Get
        Set(ByVal Value As String)
            m_strFKField = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Public Property SQLGenQuery() As String
        Get
            Return m_strSQLGenQuery
        End Get
        Set(ByVal value As String)
            m_strSQLGenQuery = value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    Public ReadOnly Property SQLDbType() As System.Data.SqlDbType
        Get
            Return m_enumSqlDBType
        End Get
    End Property

    Public Property LoadStatus() As Integer
        Get
            Return m_LoadStatus
        End Get
        Set(ByVal Value As Integer)
            ' Values other than lsNotRead, lsRead or lsConflict are dropped silently, keeping the previous status.
            If Value = enumLoadStatus.lsNotRead Or Value = enumLoadStatus.lsRead Or Value = enumLoadStatus.lsConflict Then m_LoadStatus = Value
        End Set
    End Property

    Public Property LoadStatusDetails() As String
        Get
            Return m_LoadStatusDetails
        End Get
        Set(ByVal Value As String)
            m_LoadStatusDetails = Value
        End Set
    End Property

    Public MustOverride Sub Write(ByVal objWrite As StreamWriter)
    Public MustOverride Sub Read(ByVal strInput As String)
    Public MustOverride Function Generate(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
    Public MustOverride Sub Reset(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection)

    Public Sub New(ByVal strName As String, ByVal objDB As JumpStart.JSDatabase)
        m_strParameterName = strName
        m_objMyDB = objDB
    End Sub
    ''' <summary>
    ''' Sets both foreign-key names without raising DataChangedW, unlike the two ForeignKey property
    ''' setters.
    ''' </summary>
    Public Sub SetForeignKeyInfo(ByVal strTable As String, ByVal strField As String)
        m_strFKTable = strTable
        m_strFKField = strField
    End Sub

    ''' <summary>
    ''' Relies on Reset having built m_strLookUpClass for ftFieldSelect; if it is Nothing or the
    ''' lookup fails, the exception sets AbortGen, goes to TFError, and the function returns
    ''' Nothing.
    ''' </summary>
    Protected Function Generate_FieldSelect(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        'Return the random Value read from the database
        Try
            Return m_strLookUpClass.GetRandom
        Catch ex As Exception
            m_objMyDB.AbortGen = True
            With New TFError(False)
                .HandleError(ex)
            End With
        End Try
    End Function

    Protected Function Generate_FromSQL(ByVal m_objDBConn As System.Data.SqlClient.SqlConnection) As String
        Try
            ' An unset query compares equal to an empty string in VB, so both return Nothing
            ' before the connection is used.
            If SQLGenQuery = "" Then Return Nothing
            Dim objCmd As New System.Data.SqlClient.SqlCommand
            Dim objRead As System.Data.SqlClient.SqlDataReader
            Dim strTemp As String
            objCmd.Connection = m_objDBConn
            objCmd.CommandText = SQLGenQuery
            objCmd.CommandType = CommandType.Text
            ' SingleRow requests only the first row, and only column 0 of it is used; e.g. a
            ' char(10) value abc padded with spaces comes back as abc after ToString and Trim.
            objRead = objCmd.ExecuteReader(CommandBehavior.SingleRow)
            If objRead.Read = True Then
                ' A DBNull cell and a query with no rows both give Nothing, the same result as an
                ' empty query, so callers cannot tell these cases apart.
                If objRead.GetValue(0) Is DBNull.Value Then
                    strTemp = Nothing
                Else
                    strTemp = objRead.GetValue(0).ToString.Trim
                End If
            Else
                strTemp = Nothing
            End If
            objRead.Close()
            objRead = Nothing
            Return strTemp
        Catch ex As Exception
            ' Any failure, such as a bad query or a closed connection, sets AbortGen and returns
            ' Nothing after TFError handles the exception.
            m_objMyDB.AbortGen = True
            With New TFError(False)
                .HandleError(ex)
            End With
        End Try
    End Function
End Class

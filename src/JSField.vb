' Abstract base for one column of a table definition: it holds the column's metadata and gives
' derived classes shared helpers that produce a value from a lookup list, from a SQL query or from
' a format string. Metadata setters mark the owning database through DataChangedW, but not all of
' them, and not all only on a real change. Generate_FromSQL runs its query text through
' Generate_Formatted before executing it. Each helper handles a failure the same way: it sets
' AbortGen on the database, reports the exception through TFError and returns Nothing.
Imports System.Data.SqlClient

Public MustInherit Class JSField

    ''' <summary>
    ''' The values are explicit integers, and the comment on m_strSQLGenQuery refers to ftFromSQL by
    ''' its number 6.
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

    Private m_strFieldName As String
    Private m_strFieldType As String
    Private m_strDefValue As String = ""
    Private m_strDescription As String
    Private m_intOrdinal As Integer
    Private m_bolNullable As Boolean
    Private m_bolPartOfKey As Boolean = False
    ''' <summary>
    ''' Protected so derived classes can write it, while outside callers only read it through
    ''' LastGeneratedValue.
    ''' </summary>
    Protected m_strLastGeneratedValue As String
    Private m_strFKTable As String = ""
    Private m_strFKField As String = ""
    Friend m_objMyDB As JSDatabase 'access from anyone in our namespace
    Friend m_objMyTable As JSTable 'access from anyone in our namespace
    Protected m_strFieldSelectValue As String
    ''' <summary>
    ''' The source Generate_FieldSelect draws from. Nothing in this class assigns it, so it must be
    ''' set before that helper runs.
    ''' </summary>
    Protected m_strLookUpClass As JSLookupValues
    ''' <summary>
    ''' Stored as an Integer holding enumLoadStatus values. The LoadStatus setter limits which ones
    ''' are accepted.
    ''' </summary>
    Private m_LoadStatus As Integer = enumLoadStatus.lsNotRead
    Private m_LoadStatusDetails As String = ""
    Protected m_intGenType As enumFillTypes = enumFillTypes.ftDefault
    Protected m_strSQLGenQuery As String 'query used in type 6
    Private m_bolIdentity As Boolean ' true if the field is an identity field

    ''' <summary>
    ''' Stores only the name and the two owners, and everything else keeps its default. objDB must
    ''' not be Nothing before any setter that touches DataChangedW is used.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal objDB As JSDatabase, ByVal objTab As JSTable)
        m_strFieldName = strName
        m_objMyDB = objDB
        m_objMyTable = objTab
    End Sub

    Public Property GenType() As enumFillTypes
        Get
            Return m_intGenType
        End Get
        Set(ByVal Value As enumFillTypes)
            m_intGenType = Value

        End Set
    End Property

    Public ReadOnly Property FieldSelectValue() As String
        Get
            Return m_strFieldSelectValue
        End Get
    End Property
    Public ReadOnly Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
    End Property
    Public Property TypeName() As String
        Get
            Return m_strFieldType
        End Get
        Set(ByVal Value As String)
            ' Comparing first means that assigning the current value again, such as the same type
            ' name, leaves DataChangedW untouched.
            If Value <> m_strFieldType Then
                m_strFieldType = Value
                m_objMyDB.DataChangedW = True
            End If
        End Set
    End Property
    Public Property DefaultValue() As String
        Get
            Return m_strDefValue
        End Get
        Set(ByVal Value As String)
            If Value <> m_strDefValue Then
                m_strDefValue = Value
                m_objMyDB.DataChangedW = True
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(ByVal Value As String)
            If Value <> m_strDescription Then
                m_strDescription = Value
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
    Public Property Nullable() As Boolean
        Get
            Return m_bolNullable
        End Get
        Set(ByVal Value As Boolean)
            ' Nullable, PartOfKey, Identity and LoadStatus change without marking the database,
            ' unlike TypeName, DefaultValue, Description and Ordinal.
            m_bolNullable = Value
        End Set
    End Property
    Public Property PartOfKey() As Boolean
        Get
            Return m_bolPartOfKey
        End Get
        Set(ByVal Value As Boolean)
            m_bolPartOfKey = Value
        End Set
    End Property
    Public Property ForeignKeyTable() As String
        Get
            Return m_strFKTable
        End Get
        Set(ByVal Value As String)
            ' This setter, ForeignKeyField and SQLGenQuery mark DataChangedW on every assignment,
            ' even when the value is unchanged.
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
        Set(ByVal Value As String)
            m_strSQLGenQuery = Value
            m_objMyDB.DataChangedW = True
        End Set
    End Property

    ''' <summary>
    ''' Starts at lsNotRead. Values other than lsNotRead, lsRead or lsConflict are silently ignored and the old status is kept.
    ''' </summary>
    Public Property LoadStatus() As Integer
        Get
            Return m_LoadStatus
        End Get
        Set(ByVal Value As Integer)
            ' only accept statuses lsNotRead, lsRead and lsConflict
            If Value = enumLoadStatus.lsNotRead Or Value = enumLoadStatus.lsRead Or Value = enumLoadStatus.lsConflict Then
                m_LoadStatus = Value
            End If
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
    Public Property Identity() As Boolean
        Get
            Return m_bolIdentity
        End Get
        Set(ByVal Value As Boolean)
            m_bolIdentity = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived classes supply persistence (Write to a StreamWriter, Read from one input string)
    ''' plus value generation and reset against a live connection.
    ''' </summary>
    Public MustOverride Sub Write(ByVal objWrite As System.IO.StreamWriter)
    Public MustOverride Sub Read(ByVal strInput As String)

    Public MustOverride Function Generate(ByVal m_objDBConn As SqlClient.SqlConnection) As String


    Public MustOverride Sub Reset(ByVal m_objDBConn As SqlClient.SqlConnection)

    Public ReadOnly Property LastGeneratedValue() As String
        Get
            Return m_strLastGeneratedValue
        End Get
    End Property

    ''' <summary>
    ''' Sets both foreign key parts directly, without marking DataChangedW, unlike the
    ''' ForeignKeyTable and ForeignKeyField properties.
    ''' </summary>
    Public Sub SetForeignKeyInfo(ByVal strTable As String, ByVal strField As String)
        m_strFKTable = strTable
        m_strFKField = strField
    End Sub

    ''' <summary>
    ''' The connection parameter is not used here, and the value comes only from GetRandom on the
    ''' lookup object.
    ''' </summary>
    Protected Function Generate_FieldSelect(ByVal m_objDBConn As SqlClient.SqlConnection) As String
        Try
            Return m_strLookUpClass.GetRandom()
        Catch e As Exception
            ' When the catch block runs, the function ends without a Return, so the caller gets
            ' Nothing.
            m_objMyDB.AbortGen = True
            Dim tf As New TFError(False)
            tf.HandleError(e)
        End Try
    End Function

    Protected Function Generate_FromSQL(ByVal m_objDBConn As SqlClient.SqlConnection, ByVal strSQLGenQuery As String) As String
        'opens the query in strSQLGenQuery, expands it for any formatting variables, and returns the 
        'first value found
        Try
            Dim strResult As String
            Dim cmdSQL As SqlClient.SqlCommand
            cmdSQL = New SqlClient.SqlCommand()
            cmdSQL.Connection = m_objDBConn
            ' Percent tokens in the query are expanded against this field's table before it runs.
            ' A query with no % runs exactly as stored.
            cmdSQL.CommandText = Generate_Formatted(strSQLGenQuery)
            cmdSQL.CommandType = CommandType.Text
            Dim drcSQL As SqlClient.SqlDataReader
            ' SingleRow asks for one row, and only column 0 of that row is read.
            drcSQL = cmdSQL.ExecuteReader(CommandBehavior.SingleRow)
            If drcSQL.Read Then

                ' A DBNull value and an empty result set both give Nothing. Otherwise the value is
                ' turned into a string and trimmed, so a value that prints as "  42 " becomes
                ' "42".
                If drcSQL.GetValue(0) Is DBNull.Value Then
                    strResult = Nothing
                Else
                    strResult = drcSQL.GetValue(0).ToString.Trim
                End If
                
            Else
                strResult = Nothing
            End If

            ' The reader is closed before returning so that the shared connection can run the next
            ' command, because a SqlConnection normally allows only one open reader at a time.
            drcSQL.Close()
            drcSQL = Nothing

            Return strResult
        Catch e As Exception
            m_objMyDB.AbortGen = True
            Dim tf As New TFError(False)
            tf.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Only text containing % is passed to StringGenerator.ExpandFormatString, with the owning
    ''' table as context. Anything else, such as "abc", is returned unchanged.
    ''' </summary>
    Public Function Generate_Formatted(ByVal strOutsideFormat As String) As String
        'we generate a string based on the format requested.  formatting is expanded by
        ' the StringGen object.
        Try
            'check for parameters to expand
            If InStr(strOutsideFormat, "%") > 0 Then
                'pass to stringgenerator, which will send back a formatted string
                Return m_objMyDB.StringGenerator.ExpandFormatString(strOutsideFormat, m_objMyTable)
            Else
                Return strOutsideFormat
            End If
        Catch e As Exception
            ' As in the other helpers, the failure sets AbortGen, is reported through TFError, and
            ' the function returns Nothing.
            m_objMyDB.AbortGen = True
            Dim tf As New TFError(False)
            tf.HandleError(e)
        End Try
    End Function


End Class

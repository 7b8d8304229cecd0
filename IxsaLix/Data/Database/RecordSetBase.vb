Imports System.Globalization

Namespace Data.Database
''' <summary>
''' Rows, columns and typed value accessors of a RecordSet. They sit in a base class so that
''' RecordSet can offer the accessors as get_/set_ methods too, which VB does not allow beside a
''' property of the same name in one class.
''' </summary>
Public MustInherit Class RecordSetBase

    ''' <summary>
    ''' Column names, in SELECT order, with the types their declared SQL types map to; no rows.
    ''' </summary>
    Protected meSchema As New DataTable
    ''' <summary>
    ''' Values as SQLite stores them; a row read from one table ends with its rowid.
    ''' </summary>
    Protected meRows As New List(Of Object())
    Protected mePos As Integer = -1
    ''' <summary>
    ''' The row started by AddNew, Nothing when none is pending.
    ''' </summary>
    Protected meNew As RSValueList
    ''' <summary>
    ''' Columns changed on the current row since it was read.
    ''' </summary>
    Protected meEdit As New RSValueList

    Private Shared ReadOnly meDateFormats() As String = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd"}

    ''' <summary>
    ''' Numbers and numeric text (invariant culture) give a rounded Long; NULL, other text and an
    ''' unknown column give 0.
    ''' </summary>
    Public Property ValNum(ByVal inCol As String) As Long
        Get
            Dim vVal As Object = Raw(inCol), vNum As Double
            If TypeOf vVal Is Long OrElse TypeOf vVal Is Double Then Return CLng(vVal)
            If TypeOf vVal Is String AndAlso Double.TryParse(CStr(vVal), NumberStyles.Float, CultureInfo.InvariantCulture, vNum) Then Return CLng(vNum)
            Return 0
        End Get
        Set(ByVal inVal As Long)
            Put(inCol, inVal)
        End Set
    End Property

    ''' <summary>
    ''' NULL and an unknown column give ""; numbers are written in invariant culture and dates as
    ''' stored.
    ''' </summary>
    Public Property ValStr(ByVal inCol As String) As String
        Get
            Return Convert.ToString(Raw(inCol), CultureInfo.InvariantCulture)
        End Get
        Set(ByVal inVal As String)
            Put(inCol, inVal)
        End Set
    End Property

    ''' <summary>
    ''' NULL, an unknown column or a value that is no date give 1899-01-01, the "never" date. Set
    ''' stores the text yyyy-MM-dd HH:mm:ss.
    ''' </summary>
    Public Property ValDate(ByVal inCol As String) As Date
        Get
            Dim vDate As Date
            If ToDate(Raw(inCol), vDate) Then Return vDate
            Return New Date(1899, 1, 1)
        End Get
        Set(ByVal inVal As Date)
            Put(inCol, Connector.DbValue(inVal))
        End Set
    End Property

    ''' <summary>
    ''' A nonzero number or the text "true", "1" or "-1" (Access stores True as -1) is True.
    ''' </summary>
    Public ReadOnly Property ValBool(ByVal inCol As String) As Boolean
        Get
            Dim vVal As Object = Raw(inCol)
            If TypeOf vVal Is String Then Return {"true", "1", "-1"}.Contains(CStr(vVal).Trim.ToLower)
            Return (TypeOf vVal Is Long OrElse TypeOf vVal Is Double) AndAlso CDbl(vVal) <> 0
        End Get
    End Property

    ''' <summary>
    ''' The value as stored (Long, Double or String), a Date for a date-typed column, DBNull for
    ''' NULL or an unknown column.
    ''' </summary>
    Public ReadOnly Property Value(ByVal inCol As String) As Object
        Get
            Dim vVal As Object = Raw(inCol), vDate As Date
            If vVal Is Nothing Then Return DBNull.Value
            If meSchema.Columns(inCol).DataType Is GetType(Date) AndAlso ToDate(vVal, vDate) Then Return vDate
            Return vVal
        End Get
    End Property

    ''' <summary>
    ''' Nothing for an unknown column (names are matched without regard to case) or when no row is
    ''' current.
    ''' </summary>
    Private Function Raw(ByVal inCol As String) As Object
        Dim vIdx As Integer = meSchema.Columns.IndexOf(inCol)
        If vIdx < 0 OrElse mePos < 0 OrElse mePos >= meRows.Count Then Return Nothing
        Return meRows(mePos)(vIdx)
    End Function

    Private Shared Function ToDate(ByVal inVal As Object, ByRef outDate As Date) As Boolean
        Return Date.TryParseExact(Convert.ToString(inVal, CultureInfo.InvariantCulture), meDateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, outDate)
    End Function

    ''' <summary>
    ''' Writes into the row started by AddNew, or else into the current row, for Update to save.
    ''' </summary>
    Private Sub Put(ByVal inCol As String, ByVal inVal As Object)
        If meNew IsNot Nothing Then
            meNew(inCol) = New RSKeyValue(inCol, inVal)
        Else
            meRows(mePos)(meSchema.Columns.IndexOf(inCol)) = inVal
            meEdit(inCol) = New RSKeyValue(inCol, inVal)
        End If
    End Sub

End Class
End Namespace

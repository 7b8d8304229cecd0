Imports IxsaLix.Types
Imports IxsaLix.Types.Analyse
Imports Mono.Data.Sqlite

Namespace SIPGraphicalAnalyse
''' <summary>
''' The analysis charts of a result table (or of chosen members of it) and of segments, each in a
''' window owned by the given form. A click on a bar or slice asks for a search of what it counts.
''' </summary>
Public Class Itf

    Public Event ccPerYearSearch(ByVal ccId As Integer, ByVal year As Short, ByVal svrTabId As Long)
    Public Event segmentSearch(ByVal segmId As Integer)
    Public Event segmentPerYearSearch(ByVal segmId As Integer, ByVal year As Short)
    Public Event memPerYearSearch(ByVal year As Short, ByVal svrTabId As Long)
    Public Event appPerYearSearch(ByVal atId As Long, ByVal year As Short, ByVal svrTabId As Long)
    Public Event rsSearch(ByVal rs As String, ByVal svrTabId As Long)
    Public Event evalSearch(ByVal eval As String, ByVal svrTabId As Long)
    Public Event evalPerYearSearch(ByVal eval As String, ByVal year As Short, ByVal svrTabId As Long)

    Private meOwner As Form
    Private meForms As New List(Of ChartForm)

    Public Sub New(ByVal owner As Form)
        meOwner = owner
    End Sub

    ''' <summary>
    ''' Closes the chart windows.
    ''' </summary>
    Public Sub dispose()
        For Each f As ChartForm In meForms.ToArray()
            f.Close()
        Next
        meForms.Clear()
    End Sub

    ''' <summary>
    ''' Members per country and application year.
    ''' </summary>
    Public Sub StartCcPerYear(ByVal usr As User, ByVal svrTabId As Long, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Countries per year", New Analysis With {.Kind = "cc", .SvrTabId = svrTabId, .ByMember = True, .DateType = AnalyseDate.Application, .FromYear = fromYear, .ToYear = toYear, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per country any of their members is filed in, by priority year.
    ''' </summary>
    Public Sub StartNamedCcPerYear(ByVal usr As User, ByVal svrTabId As Long, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Named countries per year", New Analysis With {.Kind = "named", .SvrTabId = svrTabId, .FromYear = fromYear, .ToYear = toYear, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per priority country and priority year.
    ''' </summary>
    Public Sub StartPrioCcPerYear(ByVal usr As User, ByVal svrTabId As Long, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Priority countries per year", New Analysis With {.Kind = "prio", .SvrTabId = svrTabId, .FromYear = fromYear, .ToYear = toYear, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per applicant (by its normalised name) and priority year.
    ''' </summary>
    Public Sub StartTopApplicantsPerYear(ByVal usr As User, ByVal svrTabId As Long, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Applicants per year", New Analysis With {.Kind = "app", .SvrTabId = svrTabId, .Normalized = True, .FromYear = fromYear, .ToYear = toYear, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per priority year.
    ''' </summary>
    Public Sub StartTopPatentsPerYear(ByVal usr As User, ByVal svrTabId As Long, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Patents per year", New Analysis With {.Kind = "pat", .SvrTabId = svrTabId, .FromYear = fromYear, .ToYear = toYear, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per evaluation value of the network, per priority year when perYear; maxCount is the
    ''' size of the result, shown in the title.
    ''' </summary>
    Public Sub StartTopEv(ByVal usr As User, ByVal svrTabId As Long, ByVal treeId As Long, ByVal maxCount As Long, ByVal perYear As Boolean, ByVal fromYear As Decimal, ByVal toYear As Decimal)
        StartTopEv(usr, svrTabId, treeId, maxCount, perYear, Nothing, fromYear, toYear)
    End Sub

    Public Sub StartTopEv(ByVal usr As User, ByVal svrTabId As Long, ByVal treeId As Long, ByVal maxCount As Long, ByVal perYear As Boolean, ByVal memIds As Long(), ByVal fromYear As Decimal, ByVal toYear As Decimal)
        Start(usr, "Evaluations (" & maxCount & " results)", New Analysis With {.Kind = "ev", .SvrTabId = svrTabId, .FromYear = If(perYear, fromYear, 0), .ToYear = toYear, .MemIds = memIds})
    End Sub

    ''' <summary>
    ''' Members per legal status.
    ''' </summary>
    Public Sub StartTopRs(ByVal usr As User, ByVal svrTabId As Long, Optional ByVal ids As Long() = Nothing)
        Start(usr, "Legal status", New Analysis With {.Kind = "rs", .SvrTabId = svrTabId, .ByMember = True, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families in a segment and its child segments; per priority year from fromYear on unless
    ''' total, as a pie when pie.
    ''' </summary>
    Public Sub StartTopSegments(ByVal sgtId As Long, ByVal usr As User, ByVal fromYear As Decimal, ByVal toYear As Decimal, Optional ByVal total As Boolean = False, Optional ByVal pie As Boolean = False)
        Start(usr, "Families per segment", New Analysis With {.Kind = "sgt", .SgtId = sgtId, .FromYear = If(total, 0, fromYear), .ToYear = toYear}, pie)
    End Sub

    Private Sub Start(ByVal usr As User, ByVal title As String, ByVal a As Analysis, Optional ByVal pie As Boolean = False)
        Dim items As List(Of Analysis.Item) = a.Run(usr)
        If items Is Nothing Then
            Call (New IxsaLix.Forms.DialogBox).ShowError(a.Message)
            Return
        End If
        Dim f As New ChartForm(title, items, pie)
        AddHandler f.ItemClick, Sub(it As Analysis.Item) OnItemClick(a, it)
        AddHandler f.FormClosed, Sub() meForms.Remove(f)
        meForms.Add(f)
        f.Show(meOwner)
    End Sub

    Private Sub OnItemClick(ByVal a As Analysis, ByVal it As Analysis.Item)
        Dim yr As Short = CShort(it.Year)
        Select Case a.Kind
            Case "cc", "named", "prio"
                RaiseEvent ccPerYearSearch(CcId(it.Name), yr, a.SvrTabId)
            Case "sgt"
                If yr > 0 Then RaiseEvent segmentPerYearSearch(CInt(it.Key), yr) Else RaiseEvent segmentSearch(CInt(it.Key))
            Case "pat"
                RaiseEvent memPerYearSearch(yr, a.SvrTabId)
            Case "app"
                RaiseEvent appPerYearSearch(it.Key, yr, a.SvrTabId)
            Case "rs"
                RaiseEvent rsSearch(it.Name, a.SvrTabId)
            Case "ev"
                If yr > 0 Then RaiseEvent evalPerYearSearch(it.Name, yr, a.SvrTabId) Else RaiseEvent evalSearch(it.Name, a.SvrTabId)
        End Select
    End Sub

    ''' <summary>
    ''' The id of a country code in table CountryCode of the constant database; 0 when unknown.
    ''' </summary>
    Private Shared Function CcId(ByVal cc As String) As Integer
        Try
            Using cn As New SqliteConnection("Data Source=" & INavOptions.ExtendedInterface.Default.ConstDbPath & ";FailIfMissing=True")
                cn.Open()
                Dim cmd As SqliteCommand = cn.CreateCommand()
                cmd.CommandText = "select CcId from CountryCode where CC = @cc"
                cmd.Parameters.AddWithValue("@cc", cc)
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Class
End Namespace

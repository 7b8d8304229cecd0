Imports IxsaLix.Types
Imports IxsaLix.Types.Analyse
Imports SIPGraphicalAnalyse

Namespace ChartCreator
''' <summary>
''' The analysis charts of the family/member analysis form: each counts families, or members where
''' byMember, of a result table (or of chosen members of it) and shows them in a window; saved
''' diagrams open again.
''' </summary>
Public Class Itf

    Private meUsr As User
    Private meForms As New List(Of ChartForm)

    Public Sub New(ByVal usr As User)
        meUsr = usr
    End Sub

    ''' <summary>
    ''' Shows a diagram saved from a chart window.
    ''' </summary>
    Public Sub Open(ByVal fileName As String)
        Show(ChartForm.Open(fileName))
    End Sub

    ''' <summary>
    ''' Families in a segment and its child segments; per year from fromYear on unless total.
    ''' </summary>
    Public Sub CreateSegmentAnalyse(ByVal sgtId As Long, ByVal fromYear As Long, ByVal toYear As Long, ByVal total As Boolean, ByVal dateType As AnalyseDate, ByVal pie As Boolean)
        Start("Families per segment", New Analysis With {.Kind = "sgt", .SgtId = sgtId, .FromYear = If(total, 0, fromYear), .ToYear = toYear, .DateType = dateType}, pie)
    End Sub

    ''' <summary>
    ''' Per country: of the members (JustCountrys, ShowCtryDistinct), of any family member
    ''' (AllCountry) or of the priorities (CategoryAnalyseCountry).
    ''' </summary>
    Public Sub CreateTopCountries(ByVal svrTabId As Long, ByVal analyse As CountryAnalise, ByVal byMember As Boolean, Optional ByVal ids As Long() = Nothing)
        StartCountries(svrTabId, 0, 0, analyse, byMember, AnalyseDate.Priority, ids)
    End Sub

    Public Sub StartCcPerYear(ByVal svrTabId As Long, ByVal fromYear As Short, ByVal toYear As Short, ByVal analyse As CountryAnalise, ByVal byMember As Boolean, ByVal dateType As AnalyseDate, Optional ByVal ids As Long() = Nothing)
        StartCountries(svrTabId, fromYear, toYear, analyse, byMember, dateType, ids)
    End Sub

    Private Sub StartCountries(ByVal svrTabId As Long, ByVal fromYear As Long, ByVal toYear As Long, ByVal analyse As CountryAnalise, ByVal byMember As Boolean, ByVal dateType As AnalyseDate, ByVal ids As Long())
        Dim kind As String = If(analyse = CountryAnalise.AllCountry, "named", If(analyse = CountryAnalise.CategoryAnalyseCountry, "prio", "cc"))
        Start("Countries", New Analysis With {.Kind = kind, .SvrTabId = svrTabId, .ByMember = byMember, .FromYear = fromYear, .ToYear = toYear, .DateType = dateType, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Per IPC class, or CPC class when not ipc.
    ''' </summary>
    Public Sub CreateTopIpc(ByVal byMember As Boolean, ByVal ipc As Boolean, ByVal svrTabId As Long, ByVal ids As Long())
        CreateTopIpcPerYear(byMember, 0, 0, ipc, AnalyseDate.Priority, ids, svrTabId)
    End Sub

    Public Sub CreateTopIpcPerYear(ByVal byMember As Boolean, ByVal fromYear As Long, ByVal toYear As Long, ByVal ipc As Boolean, ByVal dateType As AnalyseDate, ByVal ids As Long(), ByVal svrTabId As Long)
        Start(If(ipc, "IPC", "CPC"), New Analysis With {.Kind = If(ipc, "ipc", "cpc"), .SvrTabId = svrTabId, .ByMember = byMember, .FromYear = fromYear, .ToYear = toYear, .DateType = dateType, .MemIds = ids})
    End Sub

    Public Sub CreateTopLegalStatus(ByVal svrTabId As Long, ByVal byMember As Boolean, ByVal ids As Long())
        Start("Legal status", New Analysis With {.Kind = "rs", .SvrTabId = svrTabId, .ByMember = byMember, .MemIds = ids})
    End Sub

    Public Sub CreateTopPatentsPerYear(ByVal svrTabId As Long, ByVal fromYear As Long, ByVal toYear As Long, ByVal byMember As Boolean, ByVal dateType As AnalyseDate, ByVal ids As Long())
        Start("Patents per year", New Analysis With {.Kind = "pat", .SvrTabId = svrTabId, .ByMember = byMember, .FromYear = fromYear, .ToYear = toYear, .DateType = dateType, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Per applicant, by its normalised name with ShowApplNormalized.
    ''' </summary>
    Public Sub StartTopApplicantsPerYear(ByVal svrTabId As Long, ByVal fromYear As Short, ByVal toYear As Short, ByVal analyse As ApplicantAnalise, ByVal byMember As Boolean, ByVal dateType As AnalyseDate, ByVal ids As Long())
        Start("Applicants per year", New Analysis With {.Kind = "app", .SvrTabId = svrTabId, .ByMember = byMember, .Normalized = (analyse = ApplicantAnalise.ShowApplNormalized), .FromYear = fromYear, .ToYear = toYear, .DateType = dateType, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' Families per evaluation value of the network, per year when perYear.
    ''' </summary>
    Public Sub StartTopEv(ByVal svrTabId As Long, ByVal treeId As Long, ByVal perYear As Boolean, ByVal dateType As AnalyseDate, ByVal ids As Long(), ByVal fromYear As Long, ByVal toYear As Long)
        Start("Evaluations", New Analysis With {.Kind = "ev", .SvrTabId = svrTabId, .FromYear = If(perYear, fromYear, 0), .ToYear = toYear, .DateType = dateType, .MemIds = ids})
    End Sub

    ''' <summary>
    ''' The same for families given by the caller, as the user server counts them.
    ''' </summary>
    Public Sub StartTopEvUserServer(ByVal usr As User, ByVal svrTabId As Long, ByVal family As Long())
        Start("Evaluations", New Analysis With {.Kind = "ev", .SvrTabId = svrTabId, .Families = family.Select(Function(f) New FamYear With {.FamId = f}).ToArray()}, False, usr)
    End Sub

    Public Sub StartTopEvPerYearUserServer(ByVal usr As User, ByVal svrTabId As Long, ByVal famYears As FamYear())
        Dim yrs = famYears.Select(Function(f) f.Year)
        Start("Evaluations per year", New Analysis With {.Kind = "ev", .SvrTabId = svrTabId, .Families = famYears, .FromYear = If(yrs.Any(), yrs.Min(), 0), .ToYear = If(yrs.Any(), yrs.Max(), 0)}, False, usr)
    End Sub

    ''' <summary>
    ''' The families of the table (or of the members); Nothing when the server refuses.
    ''' </summary>
    Public Function GetFam(ByVal usr As User, ByVal svrTabId As Long, ByVal ids As Long()) As Long()
        Dim lst As List(Of Analysis.Item) = New Analysis With {.Kind = "fam", .SvrTabId = svrTabId, .MemIds = ids}.Run(usr)
        If lst Is Nothing Then Return Nothing
        Return lst.Select(Function(i) i.Key).ToArray()
    End Function

    ''' <summary>
    ''' The families with the year of their date by dateType within fromYear .. toYear; Nothing when
    ''' the server refuses.
    ''' </summary>
    Public Function GetFamYear(ByVal usr As User, ByVal svrTabId As Long, ByVal treeId As Long, ByVal fromYear As Short, ByVal toYear As Short, ByVal dateType As AnalyseDate, ByVal ids As Long()) As FamYear()
        Dim lst As List(Of Analysis.Item) = New Analysis With {.Kind = "fam", .SvrTabId = svrTabId, .FromYear = fromYear, .ToYear = toYear, .DateType = dateType, .MemIds = ids}.Run(usr)
        If lst Is Nothing Then Return Nothing
        Return lst.Select(Function(i) New FamYear With {.FamId = i.Key, .Year = i.Year}).ToArray()
    End Function

    ''' <summary>
    ''' Closes the chart windows.
    ''' </summary>
    Public Sub Dispose()
        For Each f As ChartForm In meForms.ToArray()
            f.Close()
        Next
    End Sub

    Private Sub Start(ByVal title As String, ByVal a As Analysis, Optional ByVal pie As Boolean = False, Optional ByVal usr As User = Nothing)
        Dim items As List(Of Analysis.Item) = a.Run(If(usr, meUsr))
        If items Is Nothing Then
            Call (New IxsaLix.Forms.DialogBox).ShowError(a.Message)
        Else
            Show(New ChartForm(title, items, pie))
        End If
    End Sub

    Private Sub Show(ByVal f As ChartForm)
        AddHandler f.FormClosed, Sub() meForms.Remove(f)
        meForms.Add(f)
        f.Show()
    End Sub

End Class
End Namespace

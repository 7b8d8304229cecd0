Imports IxsaLix.Data.XML

Namespace SIPGraphicalAnalyse
''' <summary>
''' A window with one chart. Save writes it as a diagram file (.SiPDiag: table chart{title, pie} and
''' the items in table ana) that Open shows again.
''' </summary>
Public Class ChartForm
    Inherits Form

    ''' <summary>
    ''' The view fills the form and the save button docks below it; both the chart drawn and the
    ''' items written by Save come from this one view.
    ''' </summary>
    Private WithEvents meView As New ChartView With {.Dock = DockStyle.Fill}
    Private WithEvents meSave As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Kept only so that Save can write the pie flag; the view holds its own copy for drawing.
    ''' </summary>
    Private mePie As Boolean

    Public Event ItemClick(ByVal item As Analysis.Item)

    Public Sub New(ByVal title As String, ByVal items As List(Of Analysis.Item), ByVal pie As Boolean)
        Text = title
        Size = New Size(720, 460)
        mePie = pie
        Controls.Add(meView)
        Controls.Add(meSave)
        meView.SetItems(items, pie)
    End Sub

    Public ReadOnly Property View As ChartView
        Get
            Return meView
        End Get
    End Property

    ''' <summary>
    ''' Forwards the view's click unchanged, so an owner can subscribe on the form alone and never
    ''' reach into View.
    ''' </summary>
    Private Sub meView_ItemClick(ByVal item As Analysis.Item) Handles meView.ItemClick
        RaiseEvent ItemClick(item)
    End Sub

    Private Sub meSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles meSave.Click
        Using d As New SaveFileDialog With {.Filter = "SIP-Diagramm | *.SiPDiag", .DefaultExt = "SiPDiag"}
            If d.ShowDialog(Me) = DialogResult.OK Then Save(d.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Writes a chart table with a single row holding the window title and pie flag, then an ana
    ''' table with one row for every item in the view, including any the chart leaves undrawn; the
    ''' field names match what Analysis.ReadItems reads.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        Dim x As New Manager()
        x.AddTable("chart") : x.AddField("title") : x.AddField("pie") : x.AddNew()
        x.ValStr("title") = Text : x.ValBool("pie") = mePie
        x.AddTable("ana")
        For Each f As String In {"key", "name", "year", "cnt"}
            x.AddField(f)
        Next
        For Each it As Analysis.Item In meView.Items
            x.AddNew()
            x.ValNum("key") = it.Key : x.ValStr("name") = it.Name : x.ValNum("year") = it.Year : x.ValNum("cnt") = it.Count
        Next
        IO.File.WriteAllText(fileName, x.Source)
    End Sub

    Public Shared Function Open(ByVal fileName As String) As ChartForm
        ' Title and pie come from the first row of chart; the same reader then goes to ReadItems,
        ' which switches it to table ana.
        Dim r As New Manager(IO.File.ReadAllText(fileName))
        r.SetTable("chart")
        Dim title As String = r.ValStr("title"), pie As Boolean = r.ValBool("pie")
        Return New ChartForm(title, Analysis.ReadItems(r), pie)
    End Function

End Class
End Namespace

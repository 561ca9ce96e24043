' Stand-in for the framework library EScroSVNew (the maker's, not to be had): a service's summary
' -- counts, criteria results, money, budget use and the legend of the tree icons. The audit adds
' the lines (on the worker thread); render draws them, in the order added, into the service tab.
Namespace EScroSVNew

    Public Class outputDisplay

        Private Class Line
            Public Heading As Boolean
            Public Text As String
            Public Value As String = ""
            Public ToolTip As String = ""
            Public Colour As Color = Color.Black
            Public Icon As Integer = -1
        End Class

        Private ReadOnly lines As New List(Of Line)

        Private Sub Add(ByVal text As String, ByVal value As String, ByVal colour As Color, Optional ByVal toolTip As String = "", Optional ByVal heading As Boolean = False, Optional ByVal icon As Integer = -1)
            SyncLock lines
                lines.Add(New Line With {.Text = text, .Value = value, .Colour = colour, .ToolTip = toolTip, .Heading = heading, .Icon = icon})
            End SyncLock
        End Sub

        Private Shared Function Money(ByVal amount As Double) As String
            Return "£" & amount.ToString("#,##0.00")
        End Function

        ''' <summary>A section heading.</summary>
        Public Sub AddSummary(ByVal text As String)
            Add(text, "", Color.Navy, , True)
        End Sub

        ''' <summary>A count; highlight marks a count that needs attention (failing).</summary>
        Public Sub AddSummary(ByVal text As String, ByVal value As Integer, Optional ByVal highlight As Boolean = False)
            AddSummary(text, value, "", highlight)
        End Sub

        Public Sub AddSummary(ByVal text As String, ByVal value As Integer, ByVal toolTip As String, Optional ByVal highlight As Boolean = False)
            Add(text, value.ToString(), If(highlight, Color.Red, Color.Black), toolTip)
        End Sub

        ''' <summary>A percentage against its target; shown red while below the target.</summary>
        Public Sub AddSummary(ByVal text As String, ByVal percentage As Decimal, ByVal target As Decimal, Optional ByVal toolTip As String = "")
            Add(text, percentage.ToString("0.0") & "% (target " & target.ToString("0.#") & "%)", If(percentage < target, Color.Red, Color.DarkGreen), toolTip)
        End Sub

        Public Sub AddCriteria(ByVal title As String)
            Add(title, "", Color.Navy, , True)
        End Sub

        ''' <summary>How many passed and failed a criterion.</summary>
        Public Sub AddCriteria(ByVal criteria As String, ByVal passed As Integer, ByVal failed As Integer)
            Add(criteria, "passed " & passed & ", failed " & failed, If(failed > 0, Color.Red, Color.DarkGreen))
        End Sub

        ''' <summary>A money heading (isHeader is always True).</summary>
        Public Sub AddMoney(ByVal title As String, ByVal isHeader As Boolean)
            Add(title, "", Color.Navy, , isHeader)
        End Sub

        ''' <summary>An amount; highlight marks income not (yet) earned.</summary>
        Public Sub AddMoney(ByVal text As String, ByVal amount As Double, Optional ByVal highlight As Boolean = False)
            Add(text, Money(amount), If(highlight, Color.DarkOrange, Color.Black))
        End Sub

        Public Sub AddMoney(ByVal text As String, ByVal amount As Double, ByVal toolTip As String)
            Add(text, Money(amount), Color.Black, toolTip)
        End Sub

        Public Sub AddIcon(ByVal title As String)
            Add(title, "", Color.Navy, , True)
        End Sub

        ''' <summary>A legend entry: the tree icon and what it means.</summary>
        Public Sub AddIcon(ByVal icon As SVToolMain.TreeIcon, ByVal text As String, Optional ByVal toolTip As String = "")
            Add(text, "", Color.Black, toolTip, , icon)
        End Sub

        ''' <summary>Income against the annual budget.</summary>
        Public Sub AddAnnualBudget(ByVal income As Decimal, ByVal budget As Decimal)
            AddBudget("Annual budget", income, budget)
        End Sub

        ''' <summary>Income against the budget for the audit period (the caller pro-rates it).</summary>
        Public Sub AddPeriodBudget(ByVal income As Decimal, ByVal budget As Decimal)
            AddBudget("Budget for the audit period", income, budget)
        End Sub

        Private Sub AddBudget(ByVal title As String, ByVal income As Decimal, ByVal budget As Decimal)
            Add(title, Money(budget), Color.Black)
            If budget <> 0 Then Add("Budget used", (100 * income / budget).ToString("0.0") & "%", If(income > budget, Color.Red, Color.Black))
        End Sub

        ''' <summary>Draws the lines into the tab, replacing what it showed before.</summary>
        Public Sub render(ByVal tab As ServiceTab)
            Dim table As New TableLayoutPanel With {.ColumnCount = 3, .RowCount = 0, .AutoSize = True, .Dock = DockStyle.Top, .Padding = New Padding(4)}
            table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            Dim tips As New ToolTip
            AddHandler table.Disposed, Sub() tips.Dispose()
            SyncLock lines
                For Each l As Line In lines
                    Dim text As New Label With {.Text = l.Text, .AutoSize = True, .ForeColor = l.Colour, .Margin = New Padding(2, If(l.Heading, 10, 2), 2, 2)}
                    If l.Heading Then text.Font = New Font(text.Font, FontStyle.Bold)
                    Dim picture As Control = Nothing
                    If l.Icon >= 0 AndAlso tab.Images IsNot Nothing AndAlso l.Icon < tab.Images.Images.Count Then
                        picture = New PictureBox With {.Image = tab.Images.Images(l.Icon), .SizeMode = PictureBoxSizeMode.AutoSize}
                    End If
                    Dim value As New Label With {.Text = l.Value, .AutoSize = True, .ForeColor = l.Colour, .Anchor = AnchorStyles.Right}
                    If l.ToolTip <> "" Then tips.SetToolTip(text, l.ToolTip)
                    If picture IsNot Nothing Then table.Controls.Add(picture, 0, table.RowCount)
                    table.Controls.Add(text, If(picture Is Nothing, 0, 1), table.RowCount)
                    If picture Is Nothing Then table.SetColumnSpan(text, 2)
                    table.Controls.Add(value, 2, table.RowCount)
                    table.RowCount += 1
                Next
            End SyncLock
            tab.ShowOutput(table)
        End Sub

    End Class

End Namespace

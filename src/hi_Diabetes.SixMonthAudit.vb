' Checks a patient's coded results against one rule: a result in the audit period must have an
' earlier result 4 to 8 months before it. The function returns the outcome in two ways.
' DoSixMonthAudit filters RCtable, newest first, and decides pass or fail. It builds a coloured
' node with hover text and, when it tested candidates, a child tree that places each earlier
' result against its date window, then attaches the node under pNode through addNode.
' DebugSixMonthAudit repeats the date checks and logs every row, with a comment, as an event on a
' debug criteria object. Both read the shared dates EightStart and others and return a
' SixMonthAuditResult.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports EScroSVNew

Partial Public Class hi_Diabetes
	Inherits EScroSVNew.EnhancedService

  ''' <summary>
  ''' Returns the audit outcome and may add a display node. SelectCmd is a DataTable.Select filter,
  ''' and RCtable needs StartDate and ReadCode columns. It also needs a Value column when AuditEnd
  ''' is before EightStart. noTextOnFail suppresses the node only when the audit fails.
  ''' IncludeRCDesc adds the description from readcodes, or the raw read code if the description is
  ''' blank, to the node text.
  ''' </summary>
  Protected Function DoSixMonthAudit(ByVal Subject As String, ByVal pNode As TreeNode, ByVal RCtable As DataTable, ByVal SelectCmd As String, ByVal NewThisYear As Boolean, ByVal noTextOnFail As Boolean, ByVal IncludeRCDesc As Boolean) As SixMonthAuditResult

    Dim result As New SixMonthAuditResult
    ' Sorting newest first makes rows(0) the latest result and the last element the oldest. The
    ' single-date check and the window scan both depend on this order.
    Dim rows() As DataRow = RCtable.Select(SelectCmd, "StartDate DESC")
    Dim rNode As TreeNode = Nothing
    Dim passed As Boolean = False
    Dim i As Integer
    Dim RecordText As String = ""
    ' Never changed below, so rows(Lastresultfound) always reads rows(0), the most recent result.
    Dim Lastresultfound As Integer = 0
    Dim Exceptions As Integer = 0
    ' level is handed to addNode with the node. The code uses 12 for a pass, 13 for a fail, and 14
    ' for a pass carrying a year-end warning or for a recent result that still needs another.
    Dim level As Integer = 0
    Dim NodeText As String = ""
    Dim NodeColor As Color = Color.DarkGreen
    Dim hoverText As String = ""

    ' An empty selection falls to the final Else, which reports that no result was ever recorded.
    If rows.Length > 0 Then
      ' When AuditEnd is before EightStart, the window scan is skipped and only the latest result
      ' is judged, against FifteenStart.
      If AuditEnd >= EightStart Then
        Dim startOfProcess As Date
        Dim endOfProcess As Date

        Dim ResultDate As Date = CType(rows(0).Item("StartDate"), Date).Date
        result.ResultDate = ResultDate.Date
        result.ReadCode = CType(rows(0).Item("ReadCode"), String)
        ' Compares six months after the latest result with the last day of the current month. A
        ' result on 10/03/2024 gives 10/09/2024. During September 2024 that is before 30/09/2024,
        ' so the text says as soon as possible. During August 2024 it reads Next result due in Sep
        ' 2024.
        If ResultDate.AddMonths(6) < New Date(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month)) Then
          RecordText = "Next result due as soon as possible"
        Else
          RecordText = "Next result due in " & ResultDate.AddMonths(6).ToString("MMM yyyy")
        End If

        startOfProcess = Nothing
        endOfProcess = Nothing
        ' Only a latest result on or after EightStart can pass; otherwise the subject is reported
        ' as not recorded.
        If ResultDate >= EightStart Then
          i = 1
          Dim rowdate As Date
          Dim firstResultPassed As Boolean = False
          ' Rows are sorted newest first, so the newest and oldest dates match only when every row
          ' shares one date and there is no earlier result to test. That case, or NewThisYear,
          ' passes on the latest result alone.
          If ResultDate = CType(rows(rows.GetUpperBound(0)).Item("StartDate"), Date).Date Or NewThisYear Then
            result.pass = True
            hoverText = ""
            level = 12
            NodeColor = Color.DarkGreen
            If IncludeRCDesc Then    'Include RC description
              Dim RCDesc As String = readcodes.GetDescription(rows(0).Item("ReadCode"))
              If RCDesc = "" Then RCDesc = rows(0).Item("ReadCode")
              NodeText = CType(rows(0).Item("StartDate"), Date).ToString("dd/MM/yyyy") & " - " & Subject & " : " & RCDesc
            Else
              NodeText = CType(rows(0).Item("StartDate"), Date).ToString("dd/MM/yyyy") & " - " & Subject
            End If
            hoverText = "Read code: " & rows(0).Item("ReadCode") & vbNewLine & RecordText
          Else
            ' Each row on or after EightStart is tried in turn, newest first, as the result being
            ' validated. The scan stops at the first candidate that finds an earlier result in its
            ' window, or at the first row before EightStart.
            For r As Integer = 0 To rows.GetUpperBound(0)
              rowdate = CType(rows(r).Item("StartDate"), Date).Date
              ' Both flags are reset for each candidate, so every child tree gets its own window
              ' markers.
              Dim EndOfWindowAdded As Boolean = False     'End-of-date-window node added
              Dim StartOfWindowAdded As Boolean = False   'Start-of-date-window node added
              If rowdate >= EightStart Then
                result.pass = False
                ' A fresh child tree is made for each candidate, so only the tree of the last
                ' candidate tried is attached under the node.
                rNode = New TreeNode
                Dim LastRdate As New Date
                ' startOfProcess is labelled end of window and endOfProcess start of window,
                ' because the window runs back in time from the candidate. For a candidate on
                ' 15/09/2023 the window runs from 15/01/2023 to 15/05/2023.
                startOfProcess = rowdate.AddMonths(-4)
                endOfProcess = rowdate.AddMonths(-8)

                ' Walks all rows newest first. Rows newer than the candidate are listed in grey,
                ' then the candidate itself. Older rows follow until one lands in the window or
                ' one is more than 8 months older.
                For d As Integer = 0 To rows.GetUpperBound(0)
                  Dim r2 As Date = CType(rows(d).Item("StartDate"), Date).Date
                  ' LastRdate starts at the default date, so the first row is never skipped. A
                  ' later row on the same date as the row before it is skipped without adding a
                  ' node.
                  If r2 = LastRdate Then Continue For  'Just use one result from one date
                  If d < r Then   ' Display /ignore results recorded after the one being validated
                    Dim TempNode As New TreeNode(r2.ToString("dd/MM/yyyy") & " - Could not pass on this result")
                    TempNode.ForeColor = Color.DarkGray
                    rNode.Nodes.Add(TempNode)
                  Else
                    If d = r Then
                      Dim TempNode As New TreeNode(r2.ToString("dd/MM/yyyy") & " - The result being used for validation")
                      TempNode.ForeColor = Color.DarkGreen
                      rNode.Nodes.Add(TempNode)
                    Else
                      ' Both ends of the window are inclusive. With a candidate on 15/09/2023, a
                      ' result on 01/03/2023 falls inside and passes.
                      If r2 >= rowdate.AddMonths(-8) And r2 <= rowdate.AddMonths(-4) Then    'Result within the window
                        If Not EndOfWindowAdded Then
                          Dim TempNode As New TreeNode(startOfProcess.ToString("dd/MM/yyyy") & " - end of window")
                          TempNode.ForeColor = Color.Blue
                          TempNode.ImageIndex = 23
                          rNode.Nodes.Add(TempNode)
                          EndOfWindowAdded = True
                        End If
                        Dim cNode As New TreeNode
                        cNode.Text = r2.ToString("dd/MM/yyyy") & " - Result recorded within date window"
                        cNode.ForeColor = Color.DarkGreen
                        rNode.Nodes.Add(cNode)
                        result.pass = True
                        ' PreviousResult keeps the earlier result that satisfied the window. Exit
                        ' For leaves the start-of-window marker to be added after the loop.
                        result.PreviousResult = r2
                        Exit For
                      Else
                        ' With the 15/09/2023 candidate, a result on 01/07/2023 is too recent, and
                        ' the scan goes on to older rows.
                        If r2 > rowdate.AddMonths(-4) Then  'There was a later resuklt within 4 month shortfall
                          Dim cNode As New TreeNode
                          cNode.Text = r2.ToString("dd/MM/yyyy") & " - Less than 4 months before the result being validated"
                          cNode.ForeColor = Color.Red
                          rNode.Nodes.Add(cNode)
                        Else  'result >8 months before
                          ' Rows are in descending order, so once a result is more than 8 months
                          ' older, no row further down can be in the window and the candidate
                          ' fails. A result on 01/12/2022 does this for the 15/09/2023 candidate.
                          If Not EndOfWindowAdded Then  'The window end opne was not displayed before this result
                            Dim TempNode As New TreeNode(startOfProcess.ToString("dd/MM/yyyy") & " - end of window")
                            TempNode.ForeColor = Color.Blue
                            TempNode.ImageIndex = 23
                            rNode.Nodes.Add(TempNode)
                            TempNode = New TreeNode("A result was required between the above and below dates")
                            TempNode.ForeColor = Color.Red
                            rNode.Nodes.Add(TempNode)
                            EndOfWindowAdded = True
                          End If
                          If Not StartOfWindowAdded Then  'Start of data window has not been found yet
                            Dim TempNode As New TreeNode(endOfProcess.ToString("dd/MM/yyyy") & " - start of window")
                            TempNode.ForeColor = Color.Blue
                            TempNode.ImageIndex = 22
                            rNode.Nodes.Add(TempNode)
                            StartOfWindowAdded = True
                          End If
                          Dim cNode As New TreeNode
                          cNode.Text = r2.ToString("dd/MM/yyyy") & " - More than 8 months before of the result being validated"
                          cNode.ForeColor = Color.Red
                          rNode.Nodes.Add(cNode)
                          result.pass = False
                          Exit For
                        End If
                      End If
                    End If
                  End If
                  LastRdate = r2
                Next
                ' The end marker is still missing only when no older row was in the window or more
                ' than 8 months older. That happens when every older row was within 4 months, or
                ' when there were none, and the candidate then fails.
                If Not EndOfWindowAdded Then
                  Dim TempNode As New TreeNode(startOfProcess.ToString("dd/MM/yyyy") & " - end of window")
                  TempNode.ForeColor = Color.Blue
                  TempNode.ImageIndex = 23
                  rNode.Nodes.Add(TempNode)
                  TempNode = New TreeNode("A result was required between the above and below dates")
                  TempNode.ForeColor = Color.Red
                  rNode.Nodes.Add(TempNode)
                  result.pass = False
                End If
                ' Makes every child tree show both ends of the window, including after a pass.
                If Not StartOfWindowAdded Then
                  Dim TempNode As New TreeNode(endOfProcess.ToString("dd/MM/yyyy") & " - start of window")
                  TempNode.ForeColor = Color.Blue
                  TempNode.ImageIndex = 22
                  rNode.Nodes.Add(TempNode)
                End If
                ' A failed candidate lets the outer loop go on to the next older row.
                If result.pass Then
                  Exit For
                End If
              Else
                Exit For
              End If
            Next
          End If
          ' ReadCode and ResultDate stay those of the latest row, even when an older candidate is
          ' the one that passed.
          If result.pass Then
            level = 12
            NodeColor = Color.DarkGreen
            If IncludeRCDesc Then    'Include RC description
              Dim RCDesc As String = readcodes.GetDescription(result.ReadCode)
              If RCDesc = "" Then RCDesc = result.ReadCode
              NodeText = result.ResultDateString & " - " & Subject & " : " & RCDesc
            Else
              NodeText = result.ResultDateString & " - " & Subject
            End If
            hoverText = "Read code: " & rows(Lastresultfound).Item("ReadCode") & vbNewLine & RecordText
            ' Eight months after the latest result may fall before EndOfYear while the audit has
            ' not yet reached the year end. An audit run later in the year could then fail, so the
            ' pass is raised to level 14 and the hover text warns of this.
            Dim NextResult As Date = CType(rows(Lastresultfound).Item("StartDate"), Date).AddMonths(8)
            If NextResult.Date < EndOfYear And AuditEnd <> EndOfYear Then
              hoverText &= vbNewLine & "May fail on this criteria at the end of the current financial year"
              level = 14
            End If
          Else
            level = 13
            NodeColor = Color.Red
            NodeText = Subject & " recorded out with the required dates"
            If IncludeRCDesc Then    'Include RC description
              Dim RCDesc As String = readcodes.GetDescription(result.ReadCode)
              If RCDesc = "" Then RCDesc = result.ReadCode
              hoverText = "Last " & Subject & ": " & RCDesc & " recorded on " & result.ResultDateString & vbNewLine & vbNewLine & _
                          "A result is required within 8 months of the audit date that also has another" & vbNewLine & _
                          "result in the 4 to 8 months prior to that result." & vbNewLine & vbNewLine & _
                          "Expand this criteria for details of when results were recorded and required." & vbNewLine & _
                          RecordText
            Else
              hoverText = "Last " & Subject & " recorded on " & result.ResultDateString & vbNewLine & vbNewLine & _
                          "A result is required within 8 months of the audit date that also has another" & vbNewLine & _
                          "result in the 4 to 8 months prior to that result." & vbNewLine & vbNewLine & _
                          "Expand this criteria for details of when results were recorded and required." & vbNewLine & _
                          RecordText
            End If
            result.FailReason = "Results recorded out with the required dates. " & _
                                "A result is required within 8 months of the audit date that also has another result in the 4 to 8 " & _
                                "months prior to that result. The last result was recorded on " & ResultDate.ToString("dd/MM/yyyy")
          End If
        Else     ' Value is not recorded on or after the Cut-off date
          ' The latest result is before EightStart. result keeps its date and read code, but pass
          ' stays false.
          level = 13
          NodeColor = Color.Red
          NodeText = Subject & " not recorded"
          If IncludeRCDesc Then    'Include RC description
            Dim RCDesc As String = readcodes.GetDescription(result.ReadCode)
            If RCDesc = "" Then RCDesc = result.ReadCode
            hoverText = "Last " & Subject & ": " & RCDesc & " recorded on " & result.ResultDateString & vbNewLine & vbNewLine & _
                      "No result recorded within 8 months of the audit date." & vbNewLine & _
                      "A result is required within 8 months of the audit date that also has another" & vbNewLine & _
                      "result in the 4 to 8 months prior to that result." & vbNewLine & vbNewLine & _
                      "Read code: " & result.ReadCode
          Else
            hoverText = "Last " & Subject & " recorded on " & result.ResultDateString & vbNewLine & vbNewLine & _
                      "No result recorded within 8 months of the audit date." & vbNewLine & _
                      "A result is required within 8 months of the audit date that also has another" & vbNewLine & _
                      "result in the 4 to 8 months prior to that result." & vbNewLine & vbNewLine & _
                      "Read code: " & result.ReadCode
          End If
          result.FailReason = "No result recorded within 8 months of the audit date. " & _
                              "A result is required within 8 months of the audit date that also has another result in the 4 to 8 " & _
                              "months prior to that result. The last result was recorded on " & result.ResultDateString
          result.pass = False
        End If
      Else
        ' Value is read on this path, so the column must exist when AuditEnd is before EightStart.
        result.pass = False
        result.ResultDate = CType(rows(0).Item("StartDate"), Date).Date
        result.ReadCode = CType(rows(0).Item("ReadCode"), String)
        result.value = CType(rows(0).Item("Value"), String)
        ' A latest result from one month before FifteenStart onward gives a green level 14 node.
        ' The audit still fails, and FailReason says a new result is needed before the financial
        ' year end.
        If result.ResultDate >= FifteenStart.AddMonths(-1) Then   'A result in the last 2 month
          level = 14
          If IncludeRCDesc Then    'Include RC description
            Dim RCDesc As String = readcodes.GetDescription(result.ReadCode)
            If RCDesc = "" Then RCDesc = result.ReadCode
            NodeText = result.ResultDateString & " - " & Subject & ": " & RCDesc
          Else
            NodeText = result.ResultDateString & " - " & Subject
          End If
          hoverText = Subject & " will be required again before the financial year end to pass." & vbNewLine & vbNewLine & _
                      "Read code: " & result.ReadCode
          NodeColor = Color.DarkGreen
          result.FailReason = "A current result was found but a new result will be required before the end of the financial year to pass this criteria"
        Else  ' Value is older than the cut-off date - validate when Value is due
          level = 13
          NodeText = Subject & " not recorded"
          NodeColor = Color.Red
          hoverText = "Last " & Subject & " recorded on " & result.ResultDateString & vbNewLine & vbNewLine & _
                    "No result recorded within 8 months of the audit date." & vbNewLine & _
                    "A result is required within 8 months of the audit date that also has another" & vbNewLine & _
                    "result in the 4 to 8 months prior to that result." & vbNewLine & vbNewLine & _
                    "Read code: " & result.ReadCode

          result.FailReason = "A result is required within 8 months of the audit date and a previous result between 4 and 8 months prior. The last result was recorded on " & result.ResultDateString
        End If
      End If
    Else  'No result in record
      level = 13
      NodeColor = Color.Red
      NodeText = Subject & " not recorded"
      hoverText = "No entry recorded ever" & vbNewLine & _
                  "A result is required within 8 months of the audit date"

      result.FailReason = "No result recorded within 8 months of the audit date. " & _
                          "A result is required within 8 months of the audit date that also has another result in the 4 to 8 " & _
                          "months prior to that result. No result was recorded ever."
      result.pass = False
    End If
    ' The condition reduces to pass or not noTextOnFail. A null pNode adds nothing and leaves
    ' ResultNode unset. rNode is Nothing unless the window scan ran, and then addNode receives no
    ' child tree.
    If pNode IsNot Nothing And (result.pass Or (Not result.pass And Not noTextOnFail)) Then
      result.ResultNode = addNode(pNode, level, NodeText, hoverText, Subject, NodeColor, rNode)
    End If
    Return result
  End Function

  ''' <summary>
  ''' Repeats the date checks for the debug view and logs every selected row as an event on a
  ''' criteria that p creates for this query. Unlike DoSixMonthAudit, it does not test AuditEnd and
  ''' builds no tree node. It reads the Source column from every row and Value from the latest one.
  ''' </summary>
  Protected Function DebugSixMonthAudit(ByVal Criteria As String, ByVal p As ServiceDebug.DebugPatient, ByVal RCtable As DataTable, ByVal Query As String, ByVal NewThisYear As Boolean) As SixMonthAuditResult
    Dim result As New SixMonthAuditResult
    Dim rows() As DataRow = RCtable.Select(Query, "StartDate DESC")
    Dim debugC As ServiceDebug.debugCriteria = p.newCriteria(Criteria, Query)
    Dim passed As Boolean
    Dim i As Integer
    ' An empty selection returns the new result unchanged and leaves debugC with no events.
    If rows.Length > 0 Then
      passed = False
      Dim ResultDate As Date = CType(rows(0).Item("StartDate"), Date).Date
      result.ResultDate = ResultDate.Date
      result.ReadCode = CType(rows(0).Item("ReadCode"), String)
      result.value = CType(rows(0).Item("Value"), String)
      ' All rows fall on one date, or NewThisYear is set, so the 4 to 8 month check is skipped and
      ' only the first row decides.
      If result.ResultDate = CType(rows(rows.GetUpperBound(0)).Item("StartDate"), Date).Date Or NewThisYear Then  'The first result
        ' passed is set on the first row in both branches, so only that row gets a comment, but
        ' every row is still logged.
        For Each row As DataRow In rows
          Dim r As Date = CType(row.Item("StartDate"), Date).Date
          Dim comment As String = ""
          ' NewThisYear passes the first row even when it is before EightStart.
          If r >= EightStart Or NewThisYear Then
            If Not passed Then
              passed = True
              result.pass = True
              debugC.passed = True
              comment = "Passed: Most recent result, only one required"
            End If
          Else
            If Not passed Then
              passed = True
              comment = "Failed: The first result must be recorded after " & EightStart.ToString("dd/MM/yyyy")
            End If
          End If
          debugC.addEvent(row.Item("ReadCode"), r, "", row.Item("Source"), comment)
        Next
      Else
        If ResultDate >= EightStart Then
          Dim endEvents As Collection(Of hi_Diabetes.DebugDateEvent) = Nothing
          Dim HasPassed As Boolean = False
          Dim LastRdate As New Date
          Dim PassNext As Boolean = True

          ' Every row on or after EightStart becomes a candidate, and the loop does not stop on a
          ' pass. endEvents is rebuilt for each candidate, so it ends up holding the events of the
          ' oldest such row. HasPassed is never reset and records whether any candidate passed.
          For i = 0 To rows.GetUpperBound(0)
            Dim rowdate As Date = CType(rows(i).Item("StartDate"), Date).Date
            If rowdate >= EightStart Then
              endEvents = New Collection(Of hi_Diabetes.DebugDateEvent)
              LastRdate = New Date
              ' PassNext is cleared once a candidate passes or fails. The remaining rows are still
              ' logged, but with an empty message.
              PassNext = True
              For d As Integer = 0 To rows.GetUpperBound(0)
                Dim r2 As Date = CType(rows(d).Item("StartDate"), Date).Date
                Dim msg As String = ""
                If PassNext Then
                  ' A row on the same date as the row before it is logged with an empty message
                  ' rather than skipped, unlike in DoSixMonthAudit.
                  If r2 <> LastRdate Then
                    If d < i Then   ' Display /ignore results recorded after the one being validated
                      msg = "Could not pass on this result no match within 4 and 8 months"
                    Else
                      If d = i Then   'Validation result
                        msg = "The result being used for validation"
                      Else  'Prior results
                        If r2 >= rowdate.AddMonths(-8) And r2 <= rowdate.AddMonths(-4) Then    'Result within the window
                          msg = "Passed: result within 4 and 8 months of the result being validated"
                          PassNext = False
                          HasPassed = True
                        Else
                          If r2 > rowdate.AddMonths(-4) Then  'There was a later resuklt within 4 month shortfall
                            msg = "Result less than 4 months before the result being validated"
                          Else  'result >8 months before
                            ' After an earlier candidate has passed, a result more than 8 months
                            ' older is only noted and does not stop the messages.
                            If HasPassed Then
                              msg = "Result more than 8 months before the result being validated"
                            Else
                              msg = "Failed: Result more than 8 months before of the result being validated"
                              PassNext = False
                            End If
                          End If
                        End If
                      End If
                    End If
                  End If
                End If
                endEvents.Add(New DebugDateEvent(rows(d).Item("ReadCode"), r2, rows(d).Item("Source"), msg))
                LastRdate = r2
              Next
            Else
              Exit For
            End If
          Next
          ' The newest row is on or after EightStart in this branch, so the outer loop always
          ' fills endEvents and this check holds.
          If endEvents IsNot Nothing Then
            'A result is required within 8 months of the audit date that also has another 
            'result in the 4 to 8 months prior to that result.
            debugC.passed = HasPassed
            result.pass = HasPassed
            For Each [event] As DebugDateEvent In endEvents
              debugC.addEvent([event].ReadCode, [event].StartDate, "", [event].Source, [event].Comment)
            Next
          End If
        Else
          ' The latest result is before EightStart. The criteria fails, and only the first row,
          ' the latest one, gets the failure comment.
          Dim LastRdate As New Date

          debugC.passed = False
          For Each row As DataRow In rows
            Dim r As Date = CType(row.Item("StartDate"), Date).Date
            Dim comment As String = ""
            ' LastRdate starts at the default date, so the first row always differs from it and
            ' takes the comment.
            If r <> LastRdate Then
              If Not passed Then
                comment = "Failed: More than 8 months before audit date"
                passed = True
              End If
            End If
            LastRdate = r
            debugC.addEvent(row.Item("ReadCode"), r, "", row.Item("Source"), comment)
          Next
        End If
      End If
    End If
    Return result
  End Function

End Class

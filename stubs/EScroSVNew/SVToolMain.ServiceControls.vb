' Stand-in for the framework library EScroSVNew (the maker's, not to be had): one entry of
' SVToolMain.availableServices -- a service's key, name, settings tick and run items -- and the
' settings the services read: whether a service is ticked and its budget.
Namespace EScroSVNew

    Partial Public Class SVToolMain

        Public Class ServiceControls
            ''' <summary>Key of the service (InitAudit, CurrentService, budget and tick settings).</summary>
            Public serviceName As String = ""
            Public fullName As String = ""
            Public settingsChkBox As CheckBox
            ''' <summary>"Run only ..." item of the Run all button.</summary>
            Public runSplitBtnItem As ToolStripMenuItem
            ''' <summary>Item of the Run menu.</summary>
            Public runMenuItem As ToolStripMenuItem
            ''' <summary>The budget is annual (shown beside it on the Settings page).</summary>
            Public annual As Boolean

            ''' <summary>True when the service is ticked on the Settings page.</summary>
            Public Shared Function GetServiceState(ByVal serviceKey As String) As Boolean
                Dim s As ServiceControls = availableServices.Find(Function(c) c.serviceName = serviceKey)
                Return s IsNot Nothing AndAlso s.settingsChkBox IsNot Nothing AndAlso s.settingsChkBox.Checked
            End Function

            ''' <summary>The saved budget of the service, 0 when none is set.</summary>
            Public Shared Function getBudget(ByVal serviceKey As String) As Decimal
                Dim budget As Decimal
                Using key As Microsoft.Win32.RegistryKey = SettingsKey()
                    Decimal.TryParse(CStr(key.GetValue("Budget_" & serviceKey, "")), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, budget)
                End Using
                Return budget
            End Function
        End Class

    End Class

End Namespace

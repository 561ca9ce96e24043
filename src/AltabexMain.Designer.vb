<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AltabexMain
    Inherits TalriVikSVNew.SVToolMain

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AltabexMain))
        Me.AuditDataSet = New Altabex.AuditData
        CType(Me.RcData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRun.SuspendLayout()
        CType(Me.ExportBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMain.SuspendLayout()
        CType(Me.PictureBoxBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageExport.SuspendLayout()
        Me.PanelExport.SuspendLayout()
        CType(Me.PictureBoxTrustLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AuditDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxBackground
        '
        Me.PictureBoxBackground.Image = My.Resources.nhs_altabex_splash
        '
        'AuditDataSet
        '
        Me.AuditDataSet.DataSetName = "AuditData"
        Me.AuditDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'AltabexMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 653)
        Me.Name = "AltabexMain"
        Me.Text = "TalriVik SV Tool Altabex"
        CType(Me.RcData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRun.ResumeLayout(False)
        Me.PanelRun.PerformLayout()
        CType(Me.ExportBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMain.ResumeLayout(False)
        Me.PanelMain.PerformLayout()
        CType(Me.PictureBoxBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageExport.ResumeLayout(False)
        Me.PanelExport.ResumeLayout(False)
        CType(Me.PictureBoxTrustLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AuditDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents AuditDataSet As AuditData

End Class

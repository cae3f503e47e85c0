Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents objGrid As System.Windows.Forms.DataGridView
    Friend WithEvents objMenuDB As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuDelDbInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuMatch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuDelMatching As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkViewTableInfo As System.Windows.Forms.CheckBox
    Friend WithEvents txtUnMatchTable As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUnMatchField As System.Windows.Forms.TextBox
    Friend WithEvents txtUnMatchDataType As System.Windows.Forms.TextBox

    Private Structure minfRowMatch
        Public strRelkind As String
        Public strSchemaName As String
        Public strUnMatchType As String
        Public strHostNameA As String
        Public strDbNameA As String
        Public strHostNameB As String
        Public strDbNameB As String
        Public strAliasNameA As String
        Public strAliasNameB As String
        Public strTableNameA As String
        Public strTableNameB As String
        Public strFieldNameA As String
        Public strFieldNameB As String
        Public strComment As String
        Public infA As basPostgreSQL.pinfNpgFields
        Public infB As basPostgreSQL.pinfNpgFields
    End Structure

    Private Structure minfServer
        Public strMatchingKey As String
        Public strHostName As String
        Public intPort As Integer
        Public strUserName As String
        Public strPassWord As String
        Public strDbName As String
        Public strHostNameB As String
        Public intPortB As Integer
        Public strUserNameB As String
        Public strPassWordB As String
        Public strDbNameB As String
        Public strAliasNameA As String
        Public strAliasNameB As String
    End Structure
End Class

Imports System.Data.SqlClient
Imports System.Windows
Imports System.ComponentModel
Imports JK_Bibliotekax_4
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits Form_Pusta

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class

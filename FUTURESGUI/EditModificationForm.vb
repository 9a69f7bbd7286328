' Declares one part of a designer-generated partial form that inherits EditRunEntityForm, holding
' its component container, two WithEvents text boxes, two WithEvents labels and two private
' Boolean flags.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class EditModificationForm
    Inherits EditRunEntityForm

    Private components As System.ComponentModel.IContainer
    Friend WithEvents MaxWellCountTextBox As TextBox
    Friend WithEvents LiftGasUsedTextBox As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents LiftGasUsedUnitsLabel As Label

    Private m_initialising As Boolean
    Private m_IsEditingPlannedChange As Boolean
End Class

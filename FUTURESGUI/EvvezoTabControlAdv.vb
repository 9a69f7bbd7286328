''' <summary>
''' The program's tab control and tab page: Syncfusion's TabControlAdv and TabPageAdv under the
''' names the designer files create.
''' </summary>
Public Class EvvezoTabControlAdv
    Inherits Syncfusion.Windows.Forms.Tools.TabControlAdv
End Class

Public Class EvvezoTabPageAdv
    Inherits Syncfusion.Windows.Forms.Tools.TabPageAdv
End Class

' Names the client variants; each value carries a display text through its DescriptionAttribute.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Public Enum ClientVariants
    <Description("Standard Model")> Standard = 0
    <Description("Renaissance GALMELIA")> RenaissanceGalmelia = 1
End Enum

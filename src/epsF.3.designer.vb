Partial Class epsF
    Inherits System.Windows.Forms.Form

    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents qualClearB As System.Windows.Forms.Button
    Public WithEvents muimm02resB As System.Windows.Forms.Button
    Public WithEvents muimm02reqB As System.Windows.Forms.Button
    Public WithEvents yzk01reqB As System.Windows.Forms.Button
    Public WithEvents yzk01resB As System.Windows.Forms.Button
    Public WithEvents tkk01reqB As System.Windows.Forms.Button
    Public WithEvents tkk01resB As System.Windows.Forms.Button
    Public WithEvents siimm01resB As System.Windows.Forms.Button
    Public WithEvents siimm01reqB As System.Windows.Forms.Button
    Public WithEvents siquc01resB As System.Windows.Forms.Button
    Public WithEvents siquc01reqB As System.Windows.Forms.Button
    Public WithEvents cust_eps_nameCO0 As System.Windows.Forms.ComboBox
    Public WithEvents cust_eps_nameCO1 As System.Windows.Forms.ComboBox
    Public WithEvents PIR10resB As System.Windows.Forms.Button
    Public WithEvents PIR10reqB As System.Windows.Forms.Button
    Public WithEvents PIR09resB As System.Windows.Forms.Button
    Public WithEvents PIR09reqB As System.Windows.Forms.Button
    Public WithEvents PIR07resB As System.Windows.Forms.Button
    Public WithEvents PIR07reqB As System.Windows.Forms.Button
    Public WithEvents DIM03resB As System.Windows.Forms.Button
    Public WithEvents DIM03reqB As System.Windows.Forms.Button
    Public WithEvents DIM02resB As System.Windows.Forms.Button
    Public WithEvents DIM02reqB As System.Windows.Forms.Button
    Public WithEvents DIM01resB As System.Windows.Forms.Button
    Public WithEvents DIM01reqB As System.Windows.Forms.Button
    Public WithEvents DIM06resB As System.Windows.Forms.Button
    Public WithEvents DIM06reqB As System.Windows.Forms.Button
    Public WithEvents DIM05resB As System.Windows.Forms.Button
    Public WithEvents DIM05reqB As System.Windows.Forms.Button
    Public WithEvents DIM04resB As System.Windows.Forms.Button
    Public WithEvents DIM04reqB As System.Windows.Forms.Button
    Public WithEvents PIR11resB As System.Windows.Forms.Button
    Public WithEvents PIR11reqB As System.Windows.Forms.Button
    Public WithEvents DIM08resB As System.Windows.Forms.Button
    Public WithEvents DIM08reqB As System.Windows.Forms.Button
    Public WithEvents DIM07resB As System.Windows.Forms.Button
    Public WithEvents DIM07reqB As System.Windows.Forms.Button
    Public WithEvents DMP03resB As System.Windows.Forms.Button
    Public WithEvents DMP03reqB As System.Windows.Forms.Button
    Public WithEvents DMP01resB As System.Windows.Forms.Button
    Public WithEvents DMP01reqB As System.Windows.Forms.Button
End Class

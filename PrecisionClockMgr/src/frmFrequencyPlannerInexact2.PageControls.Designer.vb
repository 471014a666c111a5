Partial Class frmFrequencyPlannerInexact2
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCancelCkinrate As System.Windows.Forms.Button
    Friend WithEvents CtlNCLSFsyncWithMath1 As PrecisionClockMgr.ctlNCLSFsyncWithMath
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ctlFreqs As PrecisionClockMgr.cltRatioWithReduce
    Friend WithEvents cbxEnableUniqueFosc As System.Windows.Forms.CheckBox
    Friend WithEvents lblHintRatio2 As System.Windows.Forms.Label
    Friend WithEvents lblHintRatio As System.Windows.Forms.Label
End Class

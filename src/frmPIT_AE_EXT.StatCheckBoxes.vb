' Adds three check-box fields to the form, declared WithEvents so Handles clauses can bind their
' events.
Partial Public Class frmPIT_AE_EXT
    Inherits System.Windows.Forms.Form

    Private WithEvents m_STAT_MA As System.Windows.Forms.CheckBox
    Private WithEvents m_STAT_TREND As System.Windows.Forms.CheckBox
    Private WithEvents m_STAT_STDEV As System.Windows.Forms.CheckBox
End Class

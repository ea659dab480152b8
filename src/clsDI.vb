'clsDi interface class
Public Interface IdiProperty
    ''' <summary>
    ''' Properties declared without ReadOnly or WriteOnly need both a getter and a setter in any
    ''' implementing class, including those typed by clsDi's nested types.
    ''' </summary>
    Property channel() As Integer
    Property type() As clsDi.ditype_e
    Property name() As String
    Property unit() As clsDi.unit_t
    Property multiplier() As clsDi.mul_t
    Property di_val() As Boolean
    Property up_ovf() As Boolean
    Property dwn_ovf() As Boolean
    Property ctu_val() As UInt32
    Property ctd_val() As UInt32
    Property uptmo_val() As UInt32
    Property preset_val() As UInt32
    Property rate_val() As Single
    Sub update_text()
End Interface
''' <summary>
''' Kept apart from IdiProperty, so a class can implement value and max_count without the channel
''' members above.
''' </summary>
Public Interface Idiinner
    Property value() As Decimal
    Property max_count() As UInt32
End Interface

'End interface clsDi

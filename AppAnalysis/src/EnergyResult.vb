''' <summary>
''' The equivalent viscous damping of one cycle: the ratio in percent, the strain energy at the
''' peak and the energy dissipated in the cycle.
''' </summary>
Public Class EnergyResult
    Public ReadOnly DampingRatio As Double
    Public ReadOnly StrainEnergy As Double
    Public ReadOnly DissipatedEnergy As Double

    Public Sub New(ByVal damping As Double, ByVal strain As Double, ByVal dissipated As Double)
        DampingRatio = damping
        StrainEnergy = strain
        DissipatedEnergy = dissipated
    End Sub
End Class

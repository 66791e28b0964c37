Module UnitConversionConstants
    Public Const g As Double = 9.80665 ' acceleration from gravity, m/s2
    Public Const kg_to_lb As Double = 2.20462
    Public Const lb_to_kg As Double = 1.0 / kg_to_lb
    ''' <summary>
    ''' 144 in2/ft2 times g in ft/s2 (9.80665 / 0.3048 = 32.17405): 144 * 32.17405 = 4633.063.
    ''' </summary>
    Public Const psi_to_lbmfts2 As Double = 4633.062992125984
    Public Const kpa_to_psi As Double = 0.1450377
    Public Const psi_to_kpa As Double = 1 / kpa_to_psi
    ''' <summary>
    ''' Visual Basic / is floating-point division, so this is 1.8, and 300 K = 540 R.
    ''' </summary>
    Public Const k_to_r As Double = 9 / 5
    Public Const r_to_k As Double = 5 / 9
    ' Multiply a value in liquid density SI unit by kgm3_To_lbft3 to obtain the value in Imperial unit (lb/ft3)
    ' Divide a value in liquid density Imperial unit (lb/ft3) by kgm3_To_lbft3 to obtain the value in SI unit (kg/m3)
    Public Const kgm3_to_lbft3 As Double = 0.062428
    Public Const lbft3_to_kgm3 As Double = 1 / kgm3_to_lbft3
    ''' <summary>
    ''' Example: 20 dyn/cm * dyncm_to_Nm = 0.02 N/m.
    ''' </summary>
    Public Const dyncm_to_Nm As Double = 1 / 1000
    Public Const Nm_to_dyncm As Double = 1 / dyncm_to_Nm

    Public Const BTU_to_kJ As Double = 1.055056 ' kJ = BTU * BTU_kJ
    Public Const kJ_to_BTU As Double = 1 / BTU_to_kJ

    Public Const f_to_r_offset As Double = 459.67 ' deg R = deg F + 459.67.
    Public Const f_to_c_offset As Double = -32 ' deg C = deg F - 32.
    Public Const r_to_f_offset As Double = -f_to_r_offset ' deg F = deg R - 459.67.
    Public Const c_to_f_offset As Double = -f_to_c_offset ' deg F = deg C + 32.
End Module

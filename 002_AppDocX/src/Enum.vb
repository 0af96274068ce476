''' <summary>
''' Ket quả tinh toan MENU or AUTO
''' </summary>
Public Enum NumCalculate

    ''' <summary>
    ''' Value 0, so unset fields default to MENUAL.
    ''' </summary>
    MENUAL

    AUTO

End Enum

''' <summary>
''' Chieu dai tinh toan Binh thuong or Ket qua tinh toan Dong dat
''' </summary>
Public Enum NumSeismic

    ''' <summary>
    ''' Value 0, so unset fields default to Normal.
    ''' </summary>
    Normal

    Seismic

End Enum

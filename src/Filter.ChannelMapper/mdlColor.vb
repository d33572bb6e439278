Imports System.Drawing

''' <summary>
''' The channel mapper's own part of mdlColor; the colour-model helpers are the noise filter's
''' mdlColor.vb, compiled in beside this file (see the project file).
''' </summary>
Partial Module mdlColor
    ''' <summary>
    ''' Three components of a colour model that has no structure of its own (XYZ, Lab, HCL): A, B
    ''' and C hold the model's channels in the order its conversion routines take them.
    ''' </summary>
    Public Structure GenericChannelTuple
        Dim A As Double
        Dim B As Double
        Dim C As Double
    End Structure
End Module

' Declares seven program-wide Integer fields, all 0 until assigned, for selection and picture
' sizing.
Imports System.IO.Ports
Module Variable

    Public intSerialDll As Integer
    Public intSelectRectDotSize As Integer
    Public intSelectFrameWidth As Integer
    Public intShowPictureHeight As Integer
    Public intShowPictureWidth As Integer
    Public intStandardW As Integer
    Public intStandardH As Integer

End Module

' Declares a ValChange event with the standard EventHandler signature.
Option Strict On
Public Class CtrlParam_TpVarPid001


    Public Event ValChange As EventHandler

End Class

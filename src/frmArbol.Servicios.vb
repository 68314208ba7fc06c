' Turns the submenu option stored on the form into the name of the service that the next tree
' level is filed under, so several options can share one service. The function reads the option
' from a private field, upper-cases it and looks it up in a fixed table. The field must hold the
' picked option before the function is called.
Imports CodigoBarras.WebService

Partial Public Class frmArbol
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the picked submenu option. The function only reads it, so whatever it contains at call
    ''' time decides the result.
    ''' </summary>
    Private SegundoMenu As String

    ''' <summary>
    ''' Returns the service for the current option. Text that matches no case comes back upper-cased
    ''' but otherwise unchanged, so callers get the option itself rather than a service name.
    ''' </summary>
    Friend Function ObtenerServicioDeNivel() As String

        ' Upper-casing makes the match ignore case, so "opcion_04" becomes "OPCION_04" and yields
        ' "SERVICIO_3".
        Dim Servicio As String = UCase(SegundoMenu)

        Select Case Servicio

            ' Options 01 to 13 map only to services 1, 2 and 3, in no regular order.
            Case "OPCION_01"
                Servicio = "SERVICIO_1"

            Case "OPCION_02"
                Servicio = "SERVICIO_2"

            Case "OPCION_03"
                Servicio = "SERVICIO_3"

            Case "OPCION_04"
                Servicio = "SERVICIO_3"

            Case "OPCION_05"
                Servicio = "SERVICIO_2"

            Case "OPCION_06"
                Servicio = "SERVICIO_1"

            Case "OPCION_07"
                Servicio = "SERVICIO_2"

            Case "OPCION_08"
                Servicio = "SERVICIO_3"

            Case "OPCION_09"
                Servicio = "SERVICIO_1"

            Case "OPCION_10"
                Servicio = "SERVICIO_3"

            Case "OPCION_11"
                Servicio = "SERVICIO_2"

            Case "OPCION_12"
                Servicio = "SERVICIO_2"

            Case "OPCION_13"
                Servicio = "SERVICIO_1"

            ' Options 14 to 27 map only to services 4, 5 and 6.
            Case "OPCION_14"
                Servicio = "SERVICIO_4"

            Case "OPCION_15"
                Servicio = "SERVICIO_5"

            Case "OPCION_16"
                Servicio = "SERVICIO_5"

            Case "OPCION_17"
                Servicio = "SERVICIO_6"

            Case "OPCION_18"
                Servicio = "SERVICIO_4"

            Case "OPCION_19"
                Servicio = "SERVICIO_6"

            Case "OPCION_20"
                Servicio = "SERVICIO_5"

            Case "OPCION_21"
                Servicio = "SERVICIO_4"

            Case "OPCION_22"
                Servicio = "SERVICIO_5"

            Case "OPCION_23"
                Servicio = "SERVICIO_6"

            Case "OPCION_24"
                Servicio = "SERVICIO_6"

            Case "OPCION_25"
                Servicio = "SERVICIO_4"

            Case "OPCION_26"
                Servicio = "SERVICIO_5"

            Case "OPCION_27"
                Servicio = "SERVICIO_6"

            ' Options 28 to 40 map only to services 7, 8 and 9.
            Case "OPCION_28"
                Servicio = "SERVICIO_7"

            Case "OPCION_29"
                Servicio = "SERVICIO_7"

            Case "OPCION_30"
                Servicio = "SERVICIO_7"

            Case "OPCION_31"
                Servicio = "SERVICIO_7"

            Case "OPCION_32"
                Servicio = "SERVICIO_8"

            Case "OPCION_33"
                Servicio = "SERVICIO_8"

            Case "OPCION_34"
                Servicio = "SERVICIO_9"

            Case "OPCION_35"
                Servicio = "SERVICIO_9"

            Case "OPCION_36"
                Servicio = "SERVICIO_8"

            Case "OPCION_37"
                Servicio = "SERVICIO_9"

            Case "OPCION_38"
                Servicio = "SERVICIO_7"

            Case "OPCION_39"
                Servicio = "SERVICIO_9"

            Case "OPCION_40"
                Servicio = "SERVICIO_8"

        End Select

        ' When no case matched, Servicio still holds the upper-cased input.
        Return Servicio


    End Function

End Class

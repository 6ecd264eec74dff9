''' <summary>
''' Holds one access level in a Shared field, so every instance reads and changes the same value,
''' and mirrors it onto four checkboxes. setlevel stores the level, shows and checks the boxes for
''' the band it falls in, then raises LevelChanged. GetParEnabled and ChkUserLevel answer permission
''' questions by comparing against the stored level, and the CheckedChanged handler keeps the boxes
''' cascaded.
''' </summary>
Public Class Ctlr_Userlevel

    Public Event LevelChanged As EventHandler


    ' Definirt die Zugriffsebene fuer das Oberemett

    Private Shared _UserLevel As enUI_Level = enUI_Level.USER

    Public ReadOnly Property UserLevel() As enUI_Level
        Get
            Return _UserLevel
        End Get
    End Property

    ' Level der Anwendung festlegen 
    Public Sub setlevel(ByVal level As enUI_Level)

        ' Stored first because the checkbox changes below fire Ckb_XXXX_CheckedChanged, which
        ' reads _UserLevel and must already see the new level.
        _UserLevel = level
        Dim e As EventArgs

        ' Bands are tested from the top with >=, so values between thresholds drop to the lower
        ' band: ADVANCED (8) behaves like PROD, and 16 to 31 like SERVICE.
        If _UserLevel >= enUI_Level.DEVELOPER Then

            ' The handler cascades this, so Factory, Prod and User end up checked too.
            Ckb_Developer.Checked = True

            Ckb_Developer.Visible = True
            Ckb_Factory.Visible = True
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True

        ElseIf _UserLevel >= enUI_Level.SERVICE Then
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = True

            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = True
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True

        ElseIf _UserLevel >= enUI_Level.PROD Then
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = False
            Ckb_Prod.Checked = True

            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = False
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True

        Else
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = False
            Ckb_Prod.Checked = False
            Ckb_User.Checked = True

            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = False
            Ckb_Prod.Visible = False
            Ckb_User.Visible = True
        End If

        ' Raised only after the checkboxes already show the new level.
        e = New EventArgs()
        RaiseEvent LevelChanged(Me, e)

    End Sub

    ''' <summary>
    ''' The low four bits of atrb give the parameter's class: developers may change any class,
    ''' service 0 to 3, all others 0 to 1. Example: &amp;H12 gives 2, allowed at SERVICE but not at
    ''' PROD.
    ''' </summary>
    Public Function GetParEnabled(ByVal atrb As Integer) As Boolean

        Dim flAllowed As Boolean = False

        If _UserLevel >= enUI_Level.DEVELOPER Then
            flAllowed = True

        ElseIf _UserLevel >= enUI_Level.SERVICE Then
            flAllowed = CBool(IIf((atrb And &HF) <= 3, True, False))
        Else
            flAllowed = CBool(IIf((atrb And &HF) <= 1, True, False))
        End If
        Return flAllowed
    End Function

    Public Function ChkUserLevel(ByVal reqLevel As Ctlr_Userlevel.enUI_Level) As Boolean
        Dim flret As Boolean = False

        ' Plain numeric comparison, e.g. required PROD (4) with current SERVICE (16) gives True.
        If _UserLevel >= reqLevel Then
            flret = True
        Else
            flret = False
        End If

        Return flret
    End Function


    ''' <summary>
    ''' Clears boxes above the current level and makes a checked box check the ones below it. Each
    ''' change re-enters this handler, which settles once no Checked value changes.
    ''' </summary>
    Private Sub Ckb_XXXX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Prod.CheckedChanged, Ckb_Factory.CheckedChanged, Ckb_Developer.CheckedChanged, Ckb_User.CheckedChanged

        If _UserLevel >= enUI_Level.DEVELOPER Then

            If Ckb_Developer.Checked Then
                Ckb_Factory.Checked = True
            End If

        Else
            Ckb_Developer.Checked = False
        End If

        If _UserLevel >= enUI_Level.SERVICE Then

            If Ckb_Factory.Checked Then
                Ckb_Prod.Checked = True
            End If

        Else
            Ckb_Factory.Checked = False
        End If

        If _UserLevel >= enUI_Level.PROD Then

            If Ckb_Prod.Checked Then
                Ckb_User.Checked = True
            End If

        Else
            Ckb_Prod.Checked = False
        End If

        ' Forced on every time, so the User box can never stay unchecked.
        Ckb_User.Checked = True


    End Sub


    Public Enum enUI_Level
        USER = 0
        USER_SPECIAL = 1
        USER_FIRMUPD = 2
        TEST = 3
        PROD = 4 ' PROD Parameter einstellbar
        MANUAL = 5
        INTEG = 6
        CHANGE = 7
        ADVANCED = 8
        SERVICE = 16    ' Service Parameter einstellbar
        DEVELOPER = 32     ' Developer Parameter einstellbar
    End Enum

End Class

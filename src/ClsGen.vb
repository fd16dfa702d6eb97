''' <summary>
''' Computes charges for a customer session and can end the Windows session. getOptionCost prices
''' billable minutes under a pricing option. CalculatebandwithCost charges for megabytes beyond an
''' allowance earned per time block. shutdown asks WMI to log off, restart or power down the machine
''' and then ends the program. The methods share no state, and every rate and threshold arrives as
''' an argument.
''' </summary>
Public Class ClsGen
    ''' <summary>
    ''' Option "2" adds fixed-rate blocks after a first block, and "3" uses six ascending tiers
    ''' followed by fixed-rate blocks. Option "1" returns an empty string, and any other value falls
    ''' out of the Select and returns Nothing.
    ''' </summary>
    Public Function getOptionCost(ByVal str_Pricingoption As String, ByVal dbl_time As Double, ByVal dbl_firstMin As Double, ByVal dbl_firstCost As Double, ByVal dbl_fixedratecost As Double, ByVal dbl_fixedratemin As Double, ByVal dbldiscountSec As Double, ByVal r1A As Double, ByVal r1B As Double, ByVal r2A As Double, ByVal r2B As Double, ByVal r3A As Double, ByVal r3B As Double, ByVal r4A As Double, ByVal r4B As Double, ByVal r5A As Double, ByVal r5B As Double, ByVal r6A As Double, ByVal r6B As Double, ByVal optBFixedCost As Double, ByVal optBfixedMin As Double, ByVal optBDiscountSeconds As Double) As String
        Select Case str_Pricingoption
            Case "2"
                'SETTINGS2
                Dim dblNewMin As Double

                ' Discount seconds are turned into minutes before subtraction, so 10 minutes with
                ' 60 discount seconds leaves 9.
                dblNewMin = dbl_time - (dbldiscountSec / 60)

                If dbl_time <= 0 Then
                    Return 0
                ElseIf dblNewMin <= 0 Then
                    Return 0
                ElseIf dblNewMin <= dbl_firstMin Then
                    Return dbl_firstCost
                ElseIf dblNewMin > dbl_firstMin Then
                    ' Each started block counts in full. With a first block of 5 minutes at 2 and
                    ' then 3-minute blocks at 1, 9 minutes costs 2 + Ceiling(4/3)*1 = 4.
                    Return dbl_firstCost + (Math.Ceiling((dblNewMin - dbl_firstMin) / dbl_fixedratemin) * dbl_fixedratecost)
                End If
            Case "3"
                'SETTINGS3
                Dim dblNewMin As Double

                dblNewMin = dbl_time - (optBDiscountSeconds / 60)

                If dbl_time <= 0 Then
                    Return 0
                ElseIf dblNewMin <= 0 Then
                    Return 0
                ElseIf dblNewMin <= r1A Then
                    Return Format(r1B, "#0.00")
                ElseIf dblNewMin > r1A And dblNewMin <= r2A Then
                    Return Format(r2B, "#0.00")
                ElseIf dblNewMin > r2A And dblNewMin <= r3A Then
                    Return Format(r3B, "#0.00")
                ElseIf dblNewMin > r3A And dblNewMin <= r4A Then
                    Return Format(r4B, "#0.00")
                ElseIf dblNewMin > r4A And dblNewMin <= r5A Then
                    Return Format(r5B, "#0.00")
                ElseIf dblNewMin > r5A And dblNewMin <= r6A Then
                    Return Format(r6B, "#0.00")
                ElseIf dblNewMin > r6A Then
                    ' Beyond r6A, with r6A 60, r6B 5 and 15-minute blocks at 1, 70 minutes gives 5
                    ' + Ceiling(10/15)*1 = 6, and this result is not formatted to two decimals.
                    Return r6B + (Math.Ceiling((dblNewMin - r6A) / optBfixedMin) * optBFixedCost)
                End If
            Case "1"
                Return ""
        End Select
    End Function

    Public Function CalculatebandwithCost(ByVal dbl_TimeSpentbycustomer As Double, ByVal dbl_ActualBandwithbyCustomerMB As Double, ByVal dbl_AllowedfreedownloadBlockMin As Double, ByVal dbl_AllowedfreedownloadMB As Double, ByVal dbl_PenaltyChargeforExceeding As Double) As Double
        Dim resultMIN As Double
        Dim resultCHARGE As Double

        ' Rounding before taking the ceiling means 12.04 MB becomes 12.0 and bills as 12, while
        ' 12.06 becomes 12.1 and bills as 13.
        dbl_ActualBandwithbyCustomerMB = Math.Round(dbl_ActualBandwithbyCustomerMB, 1)
        dbl_ActualBandwithbyCustomerMB = Math.Ceiling(dbl_ActualBandwithbyCustomerMB)

        Dim dblallowedfreedownloadmb As Double
        ' The allowance grows per started block, so 45 minutes with 30-minute blocks of 100 MB
        ' earns Ceiling(1.5)*100 = 200 MB.
        dblallowedfreedownloadmb = Math.Ceiling(Val(dbl_TimeSpentbycustomer) / Val(dbl_AllowedfreedownloadBlockMin)) * Val(dbl_AllowedfreedownloadMB)
        resultMIN = Val(Format(dbl_ActualBandwithbyCustomerMB, "#0.0"))


        ' A zero block length grants no allowance, so every megabyte is charged at the penalty
        ' rate.
        If dbl_AllowedfreedownloadBlockMin = 0 Then
            resultCHARGE = resultMIN * Val(dbl_PenaltyChargeforExceeding)
            Return resultCHARGE
        End If

        If dblallowedfreedownloadmb >= resultMIN Then
            Return 0
        End If

        If dblallowedfreedownloadmb < resultMIN Then

            ' Only the excess is charged, so 250 MB used against 200 allowed at 0.5 per MB gives
            ' 25.
            resultCHARGE = (resultMIN - dblallowedfreedownloadmb) * Val(dbl_PenaltyChargeforExceeding)

            Return resultCHARGE
        End If
    End Function

    Public Sub shutdown(ByVal parameter As String)

        'Proper Shutdown/Restart Routine for Windows 2000 or higher, and XP
        'Based on MS WMI coding

        Dim objManClass As Management.ManagementClass            'WMI class
        Dim objWMIClass As Management.ManagementObject            'WMI Object

        Dim objBaseArguments As Management.ManagementBaseObject

        objManClass = New Management.ManagementClass("Win32_OperatingSystem")

        objManClass.Get()                  'bind information to ManClass() object
        objManClass.Scope.Options.EnablePrivileges = True        'enable shutdown privileges
        objBaseArguments = objManClass.GetMethodParameters("Win32Shutdown")
        ' Flags chooses the Win32Shutdown action, for example 1 to shut down or 2 to reboot, with
        ' 4 added to force it.
        objBaseArguments.SetPropertyValue("Flags", parameter)

        ' Nothing after a call to shutdown runs, because End follows this loop.
        For Each objWMIClass In objManClass.GetInstances

            objWMIClass.InvokeMethod("Win32Shutdown", objBaseArguments, Nothing)
        Next

        End

    End Sub

End Class

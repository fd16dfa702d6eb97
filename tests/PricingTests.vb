Imports AlvaTec

Public Class PricingTests
    ReadOnly gen As New ClsGen

    ''' <summary>
    ''' The same discountSec goes into both the option-two and the option-three argument lists.
    ''' </summary>
    Function Cost(ByVal opt As String, ByVal minutes As Double, Optional ByVal discountSec As Double = 0) As String
        ' Option 2: first 15 min cost 10, then 5-min blocks at 2. Option 3: tiers up to 10, 20 ...
        ' 60 min at 1 ... 6, then 5-min blocks at 1.
        Return gen.getOptionCost(opt, minutes, 15, 10, 2, 5, discountSec, 10, 1, 20, 2, 30, 3, 40, 4, 50, 5, 60, 6, 1, 5, discountSec)
    End Function

    <Fact>
    Public Sub OptionOneHasNoCost()
        Assert.Equal("", Cost("1", 30))
    End Sub

    <Fact>
    Public Sub OptionTwoBillsTheFirstPeriodThenStartedBlocks()
        ' A 600-second discount covers all 10 minutes, so nothing is due.
        Assert.Equal("0", Cost("2", 10, 600))
        Assert.Equal("10", Cost("2", 12))
        ' 24 minutes: the first 15 cost 10, and the 9 minutes left start two 5-minute blocks at 2
        ' each, giving 14.
        Assert.Equal("14", Cost("2", 24))
        ' 540 seconds is 9 minutes, so 24 − 9 = 15 minutes, which is only the first period: 10.
        Assert.Equal("10", Cost("2", 24, 540))
    End Sub

    <Fact>
    Public Sub OptionThreeBillsByTierThenStartedBlocksPastTheLast()
        Assert.Equal("0", Cost("3", 5, 300))
        Assert.Equal("1.00", Cost("3", 5))
        Assert.Equal("2.00", Cost("3", 15))
        Assert.Equal("6.00", Cost("3", 55))
        ' 68 minutes: the last tier, at 60 minutes, costs 6, and the 8 minutes past it start two
        ' blocks at 1, giving 8; this result has no decimals, unlike the tier results.
        Assert.Equal("8", Cost("3", 68))
    End Sub

    <Fact>
    Public Sub BandwidthCostChargesWhatExceedsTheAllowance()
        Assert.Equal(6.0, gen.CalculatebandwithCost(10, 2.06, 0, 50, 2))
        Assert.Equal(0.0, gen.CalculatebandwithCost(70, 150, 30, 50, 2))
        ' This case differs from the one before only in its second argument, 159.96 against 150,
        ' and that alone moves the cost from 0 to 20.
        Assert.Equal(20.0, gen.CalculatebandwithCost(70, 159.96, 30, 50, 2))
    End Sub
End Class

''' <summary>
''' Checks how scOrderData composes and parses a factory order number in its dashed,
''' fifteen-character packed and prefixed OE forms. Each setter refills the parts that the other
''' forms are read from. Also covers format validation and scOrderPV's section suffix.
''' </summary>
Public Class OrderNumberTests

    <Fact>
    Public Sub ComposesAndParsesTheFactoryOrderNumber()
        Dim order As New scOrderData With {.OrderFO = "12345678", .OrderLineNum = "001"}
        ' When only the order and line are set, sub-line and schedule default to 00 and 01.
        Assert.Equal("12345678-001-00-01", order.FactoryOrder)
        Assert.Equal("123456780010001", order.FOLineSLSS)

        ' The prefix before the first dash is dropped from the packed form.
        order.FactoryOrderOE = "085-87654321-002-03-04"
        Assert.Equal("876543210020304", order.FOLineSLSS)

        ' The packed form splits as 8+3+2+2: 11112222, AB1, 05, 06.
        order.FOLineSLSS = "11112222AB10506"
        Assert.Equal("11112222-AB1-05-06", order.FactoryOrder)
        Assert.True(order.FOFormatValid)
    End Sub

    <Fact>
    Public Sub FormatValidAllowsLettersOnlyInTheLineNumber()
        Assert.False(New scOrderData With {.FOLineSLSS = "1234567XAB10001"}.FOFormatValid)
        ' A four-character line number makes the format invalid.
        Assert.False(New scOrderData With {.OrderFO = "12345678", .OrderLineNum = "0001"}.FOFormatValid)
        ' A value of the wrong length is ignored by the setter and leaves the parts as they were.
        Dim order As New scOrderData With {.FOLineSLSS = "123456780010001"}
        order.FactoryOrder = "12345678-001-00-01"
        Assert.Equal("123456780010001", order.FOLineSLSS)
    End Sub

    <Fact>
    Public Sub SectionSuffixFormSetsAndReadsTheSection()
        Dim pv As New scOrderPV()
        pv.FactoryOrder = "12345678-001-00-01:12"
        Assert.Equal(12, pv.OrdSectsNum)
        Assert.Equal("12345678-001-00-01:12", pv.FactoryOrder)

        pv.FactoryOrder = "12345678-001-00-01:X"
        Assert.Equal(0, pv.OrdSectsNum)
        ' A non-numeric suffix sets section 0, and the getter then returns an empty string.
        Assert.Equal("", pv.FactoryOrder)
    End Sub

End Class

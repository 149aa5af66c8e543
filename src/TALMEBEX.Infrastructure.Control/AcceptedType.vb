''' <summary>
''' What a text field accepts. The numbers are the codes the shell's paste check reads.
''' </summary>
Public Enum AcceptedType
    ''' <summary>Any text.</summary>
    WeakString = 0
    ''' <summary>A whole number that fits Int32.</summary>
    [Integer] = 1
    ''' <summary>A whole number that fits Int16.</summary>
    [Short] = 2
    ''' <summary>A decimal number.</summary>
    [Decimal] = 3
    ''' <summary>A whole number from 0 to 255.</summary>
    [Byte] = 5
    ''' <summary>Letters and digits only.</summary>
    AlphaNumeric = 7
    ''' <summary>A decimal number typed without its period (digits only).</summary>
    DecimalNoPeriod = 9
    ''' <summary>Plain characters (codes below 128).</summary>
    RegularCharacter = 10
    ''' <summary>Plain characters without double quotes, commas, semicolons, braces, pipes or tildes.</summary>
    NoPipesOrQuotes = 11
End Enum

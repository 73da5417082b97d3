''' <summary>
''' Turns the bytes of DiscImg into one line of disassembly text per instruction, for a 6502-style
''' instruction set that includes opcodes such as BRA, STZ, PHX, TRB and TSB. Disassemble rebuilds
''' three lookup tables on every call and uses them to get the mnemonic, the addressing mode and the
''' length of the opcode byte at offset o. It then writes the address, the raw bytes, the mnemonic,
''' the operand and an ASCII column into str. For JMP and JSR it first calls os, which checks
''' whether the target is one of fifteen fixed addresses whose high byte is &amp;HFF. When it is, os
''' writes a short name in place of the operand. Disassemble returns the instruction length, which
''' is how far o and pc must move to reach the next instruction.
''' </summary>
Module Module5
    ''' <summary>
    ''' Mnemonic indexes from 0 to 69, used both as values in OpCode and as slots in
    ''' OpCodeMnemonics. BAD_ is the highest, so Dim OpCodeMnemonics(BAD_) gives exactly one slot
    ''' per constant.
    ''' </summary>
    Const ADC_ As Integer = 0
    Const AND_ As Integer = 1
    Const ASL_ As Integer = 2
    Const BCC_ As Integer = 3
    Const BCS_ As Integer = 4
    Const BEQ_ As Integer = 5
    Const BIT_ As Integer = 6
    Const BMI_ As Integer = 7
    Const BNE_ As Integer = 8
    Const BPL_ As Integer = 9
    Const BRA_ As Integer = 10
    Const BRK_ As Integer = 11
    Const BVC_ As Integer = 12
    Const BVS_ As Integer = 13
    Const CLC_ As Integer = 14
    Const CLD_ As Integer = 15
    Const CLI_ As Integer = 16
    Const CLV_ As Integer = 17
    Const CMP_ As Integer = 18
    Const CPX_ As Integer = 19
    Const CPY_ As Integer = 20
    Const DEC_ As Integer = 21
    Const DEX_ As Integer = 22
    Const DEY_ As Integer = 23
    Const EOR_ As Integer = 24
    Const INC_ As Integer = 25
    Const INX_ As Integer = 26
    Const INY_ As Integer = 27
    Const JMP_ As Integer = 28
    Const JSR_ As Integer = 29
    Const LDA_ As Integer = 30
    Const LDX_ As Integer = 31
    Const LDY_ As Integer = 32
    Const LSR_ As Integer = 33
    Const NOP_ As Integer = 34
    Const ORA_ As Integer = 35
    Const PHA_ As Integer = 36
    Const PHP_ As Integer = 37
    Const PHX_ As Integer = 38
    Const PHY_ As Integer = 39
    Const PLA_ As Integer = 40
    Const PLP_ As Integer = 41
    Const PLX_ As Integer = 42
    Const PLY_ As Integer = 43
    Const ROL_ As Integer = 44
    Const ROR_ As Integer = 45
    Const RTI_ As Integer = 46
    Const RTS_ As Integer = 47
    Const SBC_ As Integer = 48
    Const SEC_ As Integer = 49
    Const SED_ As Integer = 50
    Const SEI_ As Integer = 51
    Const STA_ As Integer = 52
    Const STX_ As Integer = 53
    Const STY_ As Integer = 54
    Const STZ_ As Integer = 55
    Const TAX_ As Integer = 56
    Const TAY_ As Integer = 57
    Const TRB_ As Integer = 58
    Const TSB_ As Integer = 59
    Const TSX_ As Integer = 60
    Const TXA_ As Integer = 61
    Const TXS_ As Integer = 62
    Const TYA_ As Integer = 63
    Const CLR_ As Integer = 64
    Const DEA_ As Integer = 65
    Const INA_ As Integer = 66
    Const EQU_ As Integer = 67
    Const OPT_ As Integer = 68
    Const BAD_ As Integer = 69
    ''' <summary>
    ''' Addressing-mode indexes from 0 to 14, used as values in AddrMode and as slots in AddrModeFmt
    ''' and AddrModeOpCodeBytes. ABB_ is the highest, which is why both of those arrays are
    ''' dimensioned with ABB_.
    ''' </summary>
    Const IMP_ As Integer = 0
    Const IMM_ As Integer = 1
    Const ZPG_ As Integer = 2
    Const ABS_ As Integer = 3
    Const ZPX_ As Integer = 4
    Const ZPY_ As Integer = 5
    Const ABX_ As Integer = 6
    Const ABY_ As Integer = 7
    Const PIX_ As Integer = 8
    Const PIY_ As Integer = 9
    Const ACC_ As Integer = 10
    Const ABI_ As Integer = 11
    Const REL_ As Integer = 12
    Const PIA_ As Integer = 13
    Const ABB_ As Integer = 14
    ''' <summary>
    ''' o is the offset of the opcode byte in DiscImg, and pc is the address printed for it. They
    ''' are kept separate, so an image loaded at offset 0 can still be listed at a load address such
    ''' as &amp;H1900. Neither is changed here, so the caller must add the returned length to both.
    ''' str is overwritten with the finished line, not appended to.
    ''' </summary>
    Function Disassemble(ByRef o As Integer, ByRef pc As Integer, ByRef str As String) As Integer
        ' All four tables are locals filled in on each call, so no table state carries from one
        ' call to the next.
        Dim OpCodeMnemonics(BAD_) As String
        ' Indexed by the raw opcode byte, so every value from 0 to &HFF has an entry and any byte
        ' read from DiscImg is a valid index.
        Dim OpCode(255) As Integer
        Dim AddrMode(255) As Integer
        ' Operand templates written in the small format language that the loop after the byte
        ' columns reads.
        Dim AddrModeFmt(ABB_) As String
        Dim AddrModeOpCodeBytes(ABB_) As Integer
        Dim i As Integer
        Dim n As Integer
        Dim c As Integer
        Dim s As String = ""
        ' The text is indexed by the mnemonic constant, not by the opcode byte; several opcode
        ' bytes share one entry, for example ORA.
        OpCodeMnemonics(ADC_) = "ADC"
        OpCodeMnemonics(AND_) = "AND"
        OpCodeMnemonics(ASL_) = "ASL"
        OpCodeMnemonics(BCC_) = "BCC"
        OpCodeMnemonics(BCS_) = "BCS"
        OpCodeMnemonics(BEQ_) = "BEQ"
        OpCodeMnemonics(BIT_) = "BIT"
        OpCodeMnemonics(BMI_) = "BMI"
        OpCodeMnemonics(BNE_) = "BNE"
        OpCodeMnemonics(BPL_) = "BPL"
        OpCodeMnemonics(BRA_) = "BRA"
        OpCodeMnemonics(BRK_) = "BRK"
        OpCodeMnemonics(BVC_) = "BVC"
        OpCodeMnemonics(BVS_) = "BVS"
        OpCodeMnemonics(CLC_) = "CLC"
        OpCodeMnemonics(CLD_) = "CLD"
        OpCodeMnemonics(CLI_) = "CLI"
        OpCodeMnemonics(CLV_) = "CLV"
        OpCodeMnemonics(CMP_) = "CMP"
        OpCodeMnemonics(CPX_) = "CPX"
        OpCodeMnemonics(CPY_) = "CPY"
        OpCodeMnemonics(DEC_) = "DEC"
        OpCodeMnemonics(DEX_) = "DEX"
        OpCodeMnemonics(DEY_) = "DEY"
        OpCodeMnemonics(EOR_) = "EOR"
        OpCodeMnemonics(INC_) = "INC"
        OpCodeMnemonics(INX_) = "INX"
        OpCodeMnemonics(INY_) = "INY"
        OpCodeMnemonics(JMP_) = "JMP"
        OpCodeMnemonics(JSR_) = "JSR"
        OpCodeMnemonics(LDA_) = "LDA"
        OpCodeMnemonics(LDX_) = "LDX"
        OpCodeMnemonics(LDY_) = "LDY"
        OpCodeMnemonics(LSR_) = "LSR"
        OpCodeMnemonics(NOP_) = "NOP"
        OpCodeMnemonics(ORA_) = "ORA"
        OpCodeMnemonics(PHA_) = "PHA"
        OpCodeMnemonics(PHP_) = "PHP"
        OpCodeMnemonics(PHX_) = "PHX"
        OpCodeMnemonics(PHY_) = "PHY"
        OpCodeMnemonics(PLA_) = "PLA"
        OpCodeMnemonics(PLP_) = "PLP"
        OpCodeMnemonics(PLX_) = "PLX"
        OpCodeMnemonics(PLY_) = "PLY"
        OpCodeMnemonics(ROL_) = "ROL"
        OpCodeMnemonics(ROR_) = "ROR"
        OpCodeMnemonics(RTI_) = "RTI"
        OpCodeMnemonics(RTS_) = "RTS"
        OpCodeMnemonics(SBC_) = "SBC"
        OpCodeMnemonics(SEC_) = "SEC"
        OpCodeMnemonics(SED_) = "SED"
        OpCodeMnemonics(SEI_) = "SEI"
        OpCodeMnemonics(STA_) = "STA"
        OpCodeMnemonics(STX_) = "STX"
        OpCodeMnemonics(STY_) = "STY"
        OpCodeMnemonics(STZ_) = "STZ"
        OpCodeMnemonics(TAX_) = "TAX"
        OpCodeMnemonics(TAY_) = "TAY"
        OpCodeMnemonics(TRB_) = "TRB"
        OpCodeMnemonics(TSB_) = "TSB"
        OpCodeMnemonics(TSX_) = "TSX"
        OpCodeMnemonics(TXA_) = "TXA"
        OpCodeMnemonics(TXS_) = "TXS"
        OpCodeMnemonics(TYA_) = "TYA"
        OpCodeMnemonics(CLR_) = "CLR"
        OpCodeMnemonics(DEA_) = "DEA"
        OpCodeMnemonics(INA_) = "INA"
        OpCodeMnemonics(EQU_) = "EQU"
        OpCodeMnemonics(OPT_) = "OPT"
        OpCodeMnemonics(BAD_) = "???"

        ' Maps each opcode byte to a mnemonic constant. Bytes with no instruction get BAD_, which
        ' prints as "???".
        OpCode(0) = BRK_
        OpCode(1) = ORA_
        OpCode(2) = BAD_
        OpCode(3) = BAD_
        OpCode(4) = TSB_
        OpCode(5) = ORA_
        OpCode(6) = ASL_
        OpCode(7) = BAD_
        OpCode(8) = PHP_
        OpCode(9) = ORA_
        OpCode(10) = ASL_
        OpCode(11) = BAD_
        OpCode(12) = TSB_
        OpCode(13) = ORA_
        OpCode(14) = ASL_
        OpCode(&HF) = BAD_
        OpCode(&H10) = BPL_
        OpCode(&H11) = ORA_
        OpCode(&H12) = ORA_
        OpCode(&H13) = BAD_
        OpCode(&H14) = TRB_
        OpCode(&H15) = ORA_
        OpCode(&H16) = ASL_
        OpCode(&H17) = BAD_
        OpCode(&H18) = CLC_
        OpCode(&H19) = ORA_
        OpCode(&H1A) = INC_
        OpCode(&H1B) = BAD_
        OpCode(&H1C) = TRB_
        OpCode(&H1D) = ORA_
        OpCode(&H1E) = ASL_
        OpCode(&H1F) = BAD_
        OpCode(&H20) = JSR_
        OpCode(&H21) = AND_
        OpCode(&H22) = BAD_
        OpCode(&H23) = BAD_
        OpCode(&H24) = BIT_
        OpCode(&H25) = AND_
        OpCode(&H26) = ROL_
        OpCode(&H27) = BAD_
        OpCode(&H28) = PLP_
        OpCode(&H29) = AND_
        OpCode(&H2A) = ROL_
        OpCode(&H2B) = BAD_
        OpCode(&H2C) = BIT_
        OpCode(&H2D) = AND_
        OpCode(&H2E) = ROL_
        OpCode(&H2F) = BAD_
        OpCode(&H30) = BMI_
        OpCode(&H31) = AND_
        OpCode(&H32) = AND_
        OpCode(&H33) = BAD_
        OpCode(&H34) = BIT_
        OpCode(&H35) = AND_
        OpCode(&H36) = ROL_
        OpCode(&H37) = BAD_
        OpCode(&H38) = SEC_
        OpCode(&H39) = AND_
        OpCode(&H3A) = DEC_
        OpCode(&H3B) = BAD_
        OpCode(&H3C) = BIT_
        OpCode(&H3D) = AND_
        OpCode(&H3E) = ROL_
        OpCode(&H3F) = BAD_
        OpCode(&H40) = RTI_
        OpCode(&H41) = EOR_
        OpCode(&H42) = BAD_
        OpCode(&H43) = BAD_
        OpCode(&H44) = BAD_
        OpCode(&H45) = EOR_
        OpCode(&H46) = LSR_
        OpCode(&H47) = BAD_
        OpCode(&H48) = PHA_
        OpCode(&H49) = EOR_
        OpCode(&H4A) = LSR_
        OpCode(&H4B) = BAD_
        OpCode(&H4C) = JMP_
        OpCode(&H4D) = EOR_
        OpCode(&H4E) = LSR_
        OpCode(&H4F) = BAD_
        OpCode(&H50) = BVC_
        OpCode(&H51) = EOR_
        OpCode(&H52) = EOR_
        OpCode(&H53) = BAD_
        OpCode(&H54) = BAD_
        OpCode(&H55) = EOR_
        OpCode(&H56) = LSR_
        OpCode(&H57) = BAD_
        OpCode(&H58) = CLI_
        OpCode(&H59) = EOR_
        OpCode(&H5A) = PHY_
        OpCode(&H5B) = BAD_
        OpCode(&H5C) = BAD_
        OpCode(&H5D) = EOR_
        OpCode(&H5E) = LSR_
        OpCode(&H5F) = BAD_
        OpCode(&H60) = RTS_
        OpCode(&H61) = ADC_
        OpCode(&H62) = BAD_
        OpCode(&H63) = BAD_
        OpCode(&H64) = STZ_
        OpCode(&H65) = ADC_
        OpCode(&H66) = ROR_
        OpCode(&H67) = BAD_
        OpCode(&H68) = PLA_
        OpCode(&H69) = ADC_
        OpCode(&H6A) = ROR_
        OpCode(&H6B) = BAD_
        OpCode(&H6C) = JMP_
        OpCode(&H6D) = ADC_
        OpCode(&H6E) = ROR_
        OpCode(&H6F) = BAD_
        OpCode(&H70) = BVS_
        OpCode(&H71) = ADC_
        OpCode(&H72) = ADC_
        OpCode(&H73) = BAD_
        OpCode(&H74) = STZ_
        OpCode(&H75) = ADC_
        OpCode(&H76) = ROR_
        OpCode(&H77) = BAD_
        OpCode(&H78) = SEI_
        OpCode(&H79) = ADC_
        OpCode(&H7A) = PLY_
        OpCode(&H7B) = BAD_
        OpCode(&H7C) = JMP_
        OpCode(&H7D) = ADC_
        OpCode(&H7E) = ROR_
        OpCode(&H7F) = BAD_
        OpCode(&H80) = BRA_
        OpCode(&H81) = STA_
        OpCode(&H82) = BAD_
        OpCode(&H83) = BAD_
        OpCode(&H84) = STY_
        OpCode(&H85) = STA_
        OpCode(&H86) = STX_
        OpCode(&H87) = BAD_
        OpCode(&H88) = DEY_
        OpCode(&H89) = BIT_
        OpCode(&H8A) = TXA_
        OpCode(&H8B) = BAD_
        OpCode(&H8C) = STY_
        OpCode(&H8D) = STA_
        OpCode(&H8E) = STX_
        OpCode(&H8F) = BAD_
        OpCode(&H90) = BCC_
        OpCode(&H91) = STA_
        OpCode(&H92) = STA_
        OpCode(&H93) = BAD_
        OpCode(&H94) = STY_
        OpCode(&H95) = STA_
        OpCode(&H96) = STX_
        OpCode(&H97) = BAD_
        OpCode(&H98) = TYA_
        OpCode(&H99) = STA_
        OpCode(&H9A) = TXS_
        OpCode(&H9B) = BAD_
        OpCode(&H9C) = STZ_
        OpCode(&H9D) = STA_
        OpCode(&H9E) = STZ_
        OpCode(&H9F) = BAD_
        OpCode(&HA0) = LDY_
        OpCode(&HA1) = LDA_
        OpCode(&HA2) = LDX_
        OpCode(&HA3) = BAD_
        OpCode(&HA4) = LDY_
        OpCode(&HA5) = LDA_
        OpCode(&HA6) = LDX_
        OpCode(&HA7) = BAD_
        OpCode(&HA8) = TAY_
        OpCode(&HA9) = LDA_
        OpCode(&HAA) = TAX_
        OpCode(&HAB) = BAD_
        OpCode(&HAC) = LDY_
        OpCode(&HAD) = LDA_
        OpCode(&HAE) = LDX_
        OpCode(&HAF) = BAD_
        OpCode(&HB0) = BCS_
        OpCode(&HB1) = LDA_
        OpCode(&HB2) = LDA_
        OpCode(&HB3) = BAD_
        OpCode(&HB4) = LDY_
        OpCode(&HB5) = LDA_
        OpCode(&HB6) = LDX_
        OpCode(&HB7) = BAD_
        OpCode(&HB8) = CLV_
        OpCode(&HB9) = LDA_
        OpCode(&HBA) = TSX_
        OpCode(&HBB) = BAD_
        OpCode(&HBC) = LDY_
        OpCode(&HBD) = LDA_
        OpCode(&HBE) = LDX_
        OpCode(&HBF) = BAD_
        OpCode(&HC0) = CPY_
        OpCode(&HC1) = CMP_
        OpCode(&HC2) = BAD_
        OpCode(&HC3) = BAD_
        OpCode(&HC4) = CPY_
        OpCode(&HC5) = CMP_
        OpCode(&HC6) = DEC_
        OpCode(&HC7) = BAD_
        OpCode(&HC8) = INY_
        OpCode(&HC9) = CMP_
        OpCode(&HCA) = DEX_
        OpCode(&HCB) = BAD_
        OpCode(&HCC) = CPY_
        OpCode(&HCD) = CMP_
        OpCode(&HCE) = DEC_
        OpCode(&HCF) = BAD_
        OpCode(&HD0) = BNE_
        OpCode(&HD1) = CMP_
        OpCode(&HD2) = CMP_
        OpCode(&HD3) = BAD_
        OpCode(&HD4) = BAD_
        OpCode(&HD5) = CMP_
        OpCode(&HD6) = DEC_
        OpCode(&HD7) = BAD_
        OpCode(&HD8) = CLD_
        OpCode(&HD9) = CMP_
        OpCode(&HDA) = PHX_
        OpCode(&HDB) = BAD_
        OpCode(&HDC) = BAD_
        OpCode(&HDD) = CMP_
        OpCode(&HDE) = DEC_
        OpCode(&HDF) = BAD_
        OpCode(&HE0) = CPX_
        OpCode(&HE1) = SBC_
        OpCode(&HE2) = BAD_
        OpCode(&HE3) = BAD_
        OpCode(&HE4) = CPX_
        OpCode(&HE5) = SBC_
        OpCode(&HE6) = INC_
        OpCode(&HE7) = BAD_
        OpCode(&HE8) = INX_
        OpCode(&HE9) = SBC_
        OpCode(&HEA) = NOP_
        OpCode(&HEB) = BAD_
        OpCode(&HEC) = CPX_
        OpCode(&HED) = SBC_
        OpCode(&HEE) = INC_
        OpCode(&HEF) = BAD_
        OpCode(&HF0) = BEQ_
        OpCode(&HF1) = SBC_
        OpCode(&HF2) = SBC_
        OpCode(&HF3) = BAD_
        OpCode(&HF4) = NOP_
        OpCode(&HF5) = SBC_
        OpCode(&HF6) = INC_
        OpCode(&HF7) = BAD_
        OpCode(&HF8) = SED_
        OpCode(&HF9) = SBC_
        OpCode(&HFA) = PLX_
        OpCode(&HFB) = BAD_
        OpCode(&HFC) = BAD_
        OpCode(&HFD) = SBC_
        OpCode(&HFE) = INC_
        OpCode(&HFF) = BAD_

        'Addressing Modes
        AddrMode(&H0) = IMP_
        ' Every byte mapped to BAD_ above is given IMP_ here, so an undefined byte takes one byte
        ' and prints no operand, and listing carries on at the next byte.
        AddrMode(&H1) = PIX_
        AddrMode(&H2) = IMP_
        AddrMode(&H3) = IMP_
        AddrMode(&H4) = ZPG_
        AddrMode(&H5) = ZPG_
        AddrMode(&H6) = ZPG_
        AddrMode(&H7) = IMP_
        AddrMode(&H8) = IMP_
        AddrMode(&H9) = IMM_
        AddrMode(&HA) = ACC_
        AddrMode(&HB) = IMP_
        AddrMode(&HC) = ABS_
        AddrMode(&HD) = ABS_
        AddrMode(&HE) = ABS_
        AddrMode(&HF) = IMP_
        AddrMode(&H10) = REL_
        AddrMode(&H11) = PIY_
        ' ABB_ is zero-page indirect with no index. It takes two bytes like PIX_ and PIY_, and
        ' appears on the &Hx2 column for ORA, AND, EOR, ADC, STA, LDA, CMP and SBC.
        AddrMode(&H12) = ABB_
        AddrMode(&H13) = IMP_
        AddrMode(&H14) = ZPG_
        AddrMode(&H15) = ZPX_
        AddrMode(&H16) = ZPX_
        AddrMode(&H17) = IMP_
        AddrMode(&H18) = IMP_
        AddrMode(&H19) = ABY_
        AddrMode(&H1A) = ACC_
        AddrMode(&H1B) = IMP_
        AddrMode(&H1C) = ABS_
        AddrMode(&H1D) = ABX_
        AddrMode(&H1E) = ABX_
        AddrMode(&H1F) = IMP_
        AddrMode(&H20) = ABS_
        AddrMode(&H21) = PIX_
        AddrMode(&H22) = IMP_
        AddrMode(&H23) = IMP_
        AddrMode(&H24) = ZPG_
        AddrMode(&H25) = ZPG_
        AddrMode(&H26) = ZPG_
        AddrMode(&H27) = IMP_
        AddrMode(&H28) = IMP_
        AddrMode(&H29) = IMM_
        AddrMode(&H2A) = ACC_
        AddrMode(&H2B) = IMP_
        AddrMode(&H2C) = ABS_
        AddrMode(&H2D) = ABS_
        AddrMode(&H2E) = ABS_
        AddrMode(&H2F) = IMP_
        AddrMode(&H30) = REL_
        AddrMode(&H31) = PIY_
        AddrMode(&H32) = ABB_
        AddrMode(&H33) = IMP_
        AddrMode(&H34) = ZPX_
        AddrMode(&H35) = ZPX_
        AddrMode(&H36) = ZPX_
        AddrMode(&H37) = IMP_
        AddrMode(&H38) = IMP_
        AddrMode(&H39) = ABY_
        AddrMode(&H3A) = ACC_
        AddrMode(&H3B) = IMP_
        AddrMode(&H3C) = ABX_
        AddrMode(&H3D) = ABX_
        AddrMode(&H3E) = ABX_
        AddrMode(&H3F) = IMP_
        AddrMode(&H40) = IMP_
        AddrMode(&H41) = PIX_
        AddrMode(&H42) = IMP_
        AddrMode(&H43) = IMP_
        AddrMode(&H44) = IMP_
        AddrMode(&H45) = ZPG_
        AddrMode(&H46) = ZPG_
        AddrMode(&H47) = IMP_
        AddrMode(&H48) = IMP_
        AddrMode(&H49) = IMM_
        AddrMode(&H4A) = ACC_
        AddrMode(&H4B) = IMP_
        AddrMode(&H4C) = ABS_
        AddrMode(&H4D) = ABS_
        AddrMode(&H4E) = ABS_
        AddrMode(&H4F) = IMP_
        AddrMode(&H50) = REL_
        AddrMode(&H51) = PIY_
        AddrMode(&H52) = ABB_
        AddrMode(&H53) = IMP_
        AddrMode(&H54) = IMP_
        AddrMode(&H55) = ZPX_
        AddrMode(&H56) = ZPX_
        AddrMode(&H57) = IMP_
        AddrMode(&H58) = IMP_
        AddrMode(&H59) = ABY_
        AddrMode(&H5A) = IMP_
        AddrMode(&H5B) = IMP_
        AddrMode(&H5C) = IMP_
        AddrMode(&H5D) = ABX_
        AddrMode(&H5E) = ABX_
        AddrMode(&H5F) = IMP_
        AddrMode(&H60) = IMP_
        AddrMode(&H61) = PIX_
        AddrMode(&H62) = IMP_
        AddrMode(&H63) = IMP_
        AddrMode(&H64) = ZPG_
        AddrMode(&H65) = ZPG_
        AddrMode(&H66) = ZPG_
        AddrMode(&H67) = IMP_
        AddrMode(&H68) = IMP_
        AddrMode(&H69) = IMM_
        AddrMode(&H6A) = ACC_
        AddrMode(&H6B) = IMP_
        ' &H6C is JMP through an absolute pointer. os is never consulted for it, because the check
        ' before the operand loop only matches &H4C and &H20.
        AddrMode(&H6C) = ABI_
        AddrMode(&H6D) = ABS_
        AddrMode(&H6E) = ABS_
        AddrMode(&H6F) = IMP_
        AddrMode(&H70) = REL_
        AddrMode(&H71) = PIY_
        AddrMode(&H72) = ABB_
        AddrMode(&H73) = IMP_
        AddrMode(&H74) = ZPX_
        AddrMode(&H75) = ZPX_
        AddrMode(&H76) = ZPX_
        AddrMode(&H77) = IMP_
        AddrMode(&H78) = IMP_
        AddrMode(&H79) = ABY_
        AddrMode(&H7A) = IMP_
        AddrMode(&H7B) = IMP_
        ' PIA_ is the indexed form of absolute indirect, used only by JMP &H7C, and it is three
        ' bytes long.
        AddrMode(&H7C) = PIA_
        AddrMode(&H7D) = ABX_
        AddrMode(&H7E) = ABX_
        AddrMode(&H7F) = IMP_
        AddrMode(&H80) = REL_
        AddrMode(&H81) = PIX_
        AddrMode(&H82) = IMP_
        AddrMode(&H83) = IMP_
        AddrMode(&H84) = ZPG_
        AddrMode(&H85) = ZPG_
        AddrMode(&H86) = ZPG_
        AddrMode(&H87) = IMP_
        AddrMode(&H88) = IMP_
        AddrMode(&H89) = IMM_
        AddrMode(&H8A) = IMP_
        AddrMode(&H8B) = IMP_
        AddrMode(&H8C) = ABS_
        AddrMode(&H8D) = ABS_
        AddrMode(&H8E) = ABS_
        AddrMode(&H8F) = IMP_
        AddrMode(&H90) = REL_
        AddrMode(&H91) = PIY_
        AddrMode(&H92) = ABB_
        AddrMode(&H93) = IMP_
        AddrMode(&H94) = ZPX_
        AddrMode(&H95) = ZPX_
        AddrMode(&H96) = ZPY_
        AddrMode(&H97) = IMP_
        AddrMode(&H98) = IMP_
        AddrMode(&H99) = ABY_
        AddrMode(&H9A) = IMP_
        AddrMode(&H9B) = IMP_
        AddrMode(&H9C) = ABS_
        AddrMode(&H9D) = ABX_
        AddrMode(&H9E) = ABX_
        AddrMode(&H9F) = IMP_
        AddrMode(&HA0) = IMM_
        AddrMode(&HA1) = PIX_
        AddrMode(&HA2) = IMM_
        AddrMode(&HA3) = IMP_
        AddrMode(&HA4) = ZPG_
        AddrMode(&HA5) = ZPG_
        AddrMode(&HA6) = ZPG_
        AddrMode(&HA7) = IMP_
        AddrMode(&HA8) = IMP_
        AddrMode(&HA9) = IMM_
        AddrMode(&HAA) = IMP_
        AddrMode(&HAB) = IMP_
        AddrMode(&HAC) = ABS_
        AddrMode(&HAD) = ABS_
        AddrMode(&HAE) = ABS_
        AddrMode(&HAF) = IMP_
        AddrMode(&HB0) = REL_
        AddrMode(&HB1) = PIY_
        AddrMode(&HB2) = ABB_
        AddrMode(&HB3) = IMP_
        AddrMode(&HB4) = ZPX_
        AddrMode(&HB5) = ZPX_
        AddrMode(&HB6) = ZPY_
        AddrMode(&HB7) = IMP_
        AddrMode(&HB8) = IMP_
        AddrMode(&HB9) = ABY_
        AddrMode(&HBA) = IMP_
        AddrMode(&HBB) = IMP_
        AddrMode(&HBC) = ABX_
        AddrMode(&HBD) = ABX_
        AddrMode(&HBE) = ABY_
        AddrMode(&HBF) = IMP_
        AddrMode(&HC0) = IMM_
        AddrMode(&HC1) = PIX_
        AddrMode(&HC2) = IMP_
        AddrMode(&HC3) = IMP_
        AddrMode(&HC4) = ZPG_
        AddrMode(&HC5) = ZPG_
        AddrMode(&HC6) = ZPG_
        AddrMode(&HC7) = IMP_
        AddrMode(&HC8) = IMP_
        AddrMode(&HC9) = IMM_
        AddrMode(&HCA) = IMP_
        AddrMode(&HCB) = IMP_
        AddrMode(&HCC) = ABS_
        AddrMode(&HCD) = ABS_
        AddrMode(&HCE) = ABS_
        AddrMode(&HCF) = IMP_
        AddrMode(&HD0) = REL_
        AddrMode(&HD1) = PIY_
        AddrMode(&HD2) = ABB_
        AddrMode(&HD3) = IMP_
        AddrMode(&HD4) = IMP_
        AddrMode(&HD5) = ZPX_
        AddrMode(&HD6) = ZPX_
        AddrMode(&HD7) = IMP_
        AddrMode(&HD8) = IMP_
        AddrMode(&HD9) = ABY_
        AddrMode(&HDA) = IMP_
        AddrMode(&HDB) = IMP_
        AddrMode(&HDC) = IMP_
        AddrMode(&HDD) = ABX_
        AddrMode(&HDE) = ABX_
        AddrMode(&HDF) = IMP_
        AddrMode(&HE0) = IMM_
        AddrMode(&HE1) = PIX_
        AddrMode(&HE2) = IMP_
        AddrMode(&HE3) = IMP_
        AddrMode(&HE4) = ZPG_
        AddrMode(&HE5) = ZPG_
        AddrMode(&HE6) = ZPG_
        AddrMode(&HE7) = IMP_
        AddrMode(&HE8) = IMP_
        AddrMode(&HE9) = IMM_
        AddrMode(&HEA) = IMP_
        AddrMode(&HEB) = IMP_
        AddrMode(&HEC) = ABS_
        AddrMode(&HED) = ABS_
        AddrMode(&HEE) = ABS_
        AddrMode(&HEF) = IMP_
        AddrMode(&HF0) = REL_
        AddrMode(&HF1) = PIY_
        AddrMode(&HF2) = ABB_
        AddrMode(&HF3) = IMP_
        AddrMode(&HF4) = IMP_
        AddrMode(&HF5) = ZPX_
        AddrMode(&HF6) = ZPX_
        AddrMode(&HF7) = IMP_
        AddrMode(&HF8) = IMP_
        AddrMode(&HF9) = ABY_
        AddrMode(&HFA) = IMP_
        AddrMode(&HFB) = IMP_
        AddrMode(&HFC) = IMP_
        AddrMode(&HFD) = ABX_
        AddrMode(&HFE) = ABX_
        AddrMode(&HFF) = IMP_

        'Addressing mode formats
        AddrModeFmt(IMP_) = ""
        ' In these templates, 'l' prints the byte at o+1, 'h' prints the byte at o+2, and 'r'
        ' prints a computed branch target. Any other character, including '&' and '#', is copied
        ' as it is, so operands come out in '&' hex notation such as #&41 or &1900,X.
        AddrModeFmt(IMM_) = "#&l"
        AddrModeFmt(ZPG_) = "&l"
        AddrModeFmt(ABS_) = "&hl"
        AddrModeFmt(ZPX_) = "&l,X"
        AddrModeFmt(ZPY_) = "&l,Y"
        AddrModeFmt(ABX_) = "&hl,X"
        AddrModeFmt(ABY_) = "&hl,Y"
        AddrModeFmt(PIX_) = "(&l,X)"
        AddrModeFmt(PIY_) = "(&l),Y"
        AddrModeFmt(ACC_) = "A"
        AddrModeFmt(ABI_) = "(&hl)"
        AddrModeFmt(REL_) = "&r"
        AddrModeFmt(PIA_) = "(&hl,X)"
        AddrModeFmt(ABB_) = "(&l)"

        'Addressing mode opcode bytes
        AddrModeOpCodeBytes(IMP_) = 1
        ' Each count must match the highest byte its template reads. Every mode that uses 'h' is
        ' given 3 here, and every mode that uses only 'l' or 'r' is given 2.
        AddrModeOpCodeBytes(IMM_) = 2
        AddrModeOpCodeBytes(ZPG_) = 2
        AddrModeOpCodeBytes(ABS_) = 3
        AddrModeOpCodeBytes(ZPX_) = 2
        AddrModeOpCodeBytes(ZPY_) = 2
        AddrModeOpCodeBytes(ABX_) = 3
        AddrModeOpCodeBytes(ABY_) = 3
        AddrModeOpCodeBytes(PIX_) = 2
        AddrModeOpCodeBytes(PIY_) = 2
        AddrModeOpCodeBytes(ACC_) = 1
        AddrModeOpCodeBytes(ABI_) = 3
        AddrModeOpCodeBytes(REL_) = 2
        AddrModeOpCodeBytes(PIA_) = 3
        AddrModeOpCodeBytes(ABB_) = 2

        ' Prefixing "0000" and keeping the last four characters pads pc to four upper-case hex
        ' digits. For example, pc = &H1A gives "001A", and pc = &H12345 keeps only "2345".
        str = ("0000" & pc.ToString("X")).Substring(Math.Max(("0000" & pc.ToString("X")).Length - 4, 0)) & "  "
        ' c holds the opcode byte and is used as the index into OpCode and AddrMode for the rest
        ' of the method, so it has to be in the range 0 to &HFF.
        c = DiscImg(o)
        ' Prints each byte of the instruction as two hex digits followed by a space, so an
        ' instruction of length L fills 3*L characters.
        For i = 0 To AddrModeOpCodeBytes(AddrMode(c)) - 1
            str = str & ("00" & DiscImg(o + i).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + i).ToString("X")).Length - 2, 0)) & " "
        Next
        ' Pads the byte column to the width of four bytes. A one-byte instruction gets 9 spaces
        ' and a three-byte one gets 3, so the mnemonic always starts 18 characters into the line.
        For i = 0 To 3 * (4 - AddrModeOpCodeBytes(AddrMode(c))) - 1
            str = str & " "
        Next
        ' An undefined opcode prints "???" here, followed by the same two spaces as a real
        ' mnemonic.
        str = str & OpCodeMnemonics(OpCode(c)) & "  "
        ' From here on, i counts the width of the operand field so that the padding loop can line
        ' up the ASCII column.
        i = 0
        ' Only the absolute JMP (&H4C) and JSR (&H20) bytes are offered to os. Both are three-byte
        ' ABS instructions, so o+1 and o+2 hold the target address.
        If DiscImg(o) = &H4C Or DiscImg(o) = &H20 Then
            i = i + os(o, str)
        End If
        ' A nonzero result means os has already written the operand text, so the template is
        ' skipped and control goes straight to the padding. In that case i is 6.
        If i <> 0 Then GoTo 1

        ' Consumes the template one character at a time, taking the first character off at the
        ' bottom of the loop until nothing is left.
        s = AddrModeFmt(AddrMode(c))
        Do While Len(s) > 0
            ' Relative branch target. For example, at pc = &H1900 an offset byte of &H10 gives
            ' &H1912, and &HFE gives &H1900, a branch to itself.
            If s.StartsWith("r") Then
                n = DiscImg(o + 1)
                ' Reads the offset byte as signed. Values from &H80 to &HFF become -128 to -1, so
                ' &HFE gives -2.
                If n >= &H80 Then n = 0 - (256 - n)
                ' The target is measured from pc + 2, the address after the two-byte branch. Only
                ' the last four hex digits are kept, so a target past &HFFFF shows in wrapped
                ' form.
                str = str & ("0000" & (pc + 2 + n).ToString("X")).Substring(Math.Max(("0000" & (pc + 2 + n).ToString("X")).Length - 4, 0))
                i = i + 4
            ElseIf s.StartsWith("l") Then
                ' Low operand byte, printed as two hex digits.
                str = str & ("00" & DiscImg(o + 1).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 1).ToString("X")).Length - 2, 0))
                i = i + 2
            ElseIf s.StartsWith("h") Then
                ' High operand byte. Because "&hl" puts 'h' before 'l', the bytes 8D 00 19 print
                ' as STA  &1900.
                str = str & ("00" & DiscImg(o + 2).ToString("X")).Substring(Math.Max(("00" & DiscImg(o + 2).ToString("X")).Length - 2, 0))
                i = i + 2
            Else
                ' Literal characters such as '&', '#', '(', ')', ',', 'X', 'Y' and 'A' are copied
                ' to the output as they are.
                str = str & s.Substring(0, Math.Min(1, s.Length))
            End If
            ' Every template character, placeholder or literal, adds one more to i on top of any
            ' digit count added above.
            s = s.Substring(1)
            i = i + 1
        Loop
1:
        ' The loop stops only when i equals 12 exactly, so i must reach this point at 12 or less.
        ' The largest count any template produces is 11, from PIA_'s "(&hl,X)".
        Do While i <> 12
            str = str & " "
            i = i + 1
        Loop

        ' The ASCII column covers the same bytes as the hex column, using the length of the
        ' addressing mode.
        For i = 0 To AddrModeOpCodeBytes(AddrMode(c)) - 1
            ' Clearing bit 7 shows bytes with the top bit set as their ASCII counterpart, so &HC1
            ' shows as A. Control codes 0 to &H1F, and &H7F, show as a full stop.
            n = DiscImg(o + i) And &H7F
            If n < &H20 Or n = &H7F Then n = &H2E
            str = str & Chr(n).ToString
        Next

        ' A carriage return follows both RTS (&H60) and RTI (&H40).
        If DiscImg(o) = &H60 Or DiscImg(o) = &H40 Then
            str = str & vbCr
        End If

        ' The length returned is set by the addressing mode alone: 1, 2 or 3. An undefined opcode
        ' returns 1.
        Disassemble = AddrModeOpCodeBytes(AddrMode(c))
    End Function
    ''' <summary>
    ''' Returns 6 and appends "os" plus a four-letter name to str when the JMP or JSR at offset o
    ''' targets one of the listed addresses. Otherwise it returns 0 and leaves str unchanged.
    ''' </summary>
    Function os(ByRef o As Integer, ByRef str As String) As Integer
        ' Slots 0 to 15 hold fifteen entry points plus the end marker at oscode(15).
        Dim oscode(15) As Integer
        ' Each name is four characters, with "cli " padded by a space, so the text appended is
        ' always six characters long and matches the 6 that is returned.
        Dim osinst(15) As String
        Dim i As Integer
        oscode(0) = &HB9
        oscode(1) = &HC2
        oscode(2) = &HCE
        oscode(3) = &HD1
        oscode(4) = &HD4
        oscode(5) = &HD7
        oscode(6) = &HDA
        oscode(7) = &HDD
        oscode(8) = &HE0
        oscode(9) = &HE3
        oscode(10) = &HE7
        oscode(11) = &HEE
        oscode(12) = &HF1
        oscode(13) = &HF4
        oscode(14) = &HF7
        ' &HFF marks the end of the search. A target whose low byte is &HFF therefore never
        ' matches, and that instruction falls back to the normal operand.
        oscode(15) = &HFF
        osinst(0) = "rdrm"
        osinst(1) = "even"
        osinst(2) = "find"
        osinst(3) = "gbpb"
        osinst(4) = "bput"
        osinst(5) = "bget"
        osinst(6) = "args"
        osinst(7) = "file"
        osinst(8) = "rdch"
        osinst(9) = "asci"
        osinst(10) = "newl"
        osinst(11) = "wrch"
        osinst(12) = "word"
        osinst(13) = "byte"
        osinst(14) = "cli "

        ' The high byte of the target is checked first, so only addresses from &HFF00 to &HFFFF
        ' are looked up.
        If DiscImg(o + 2) <> &HFF Then
            os = 0
            GoTo 0
        End If

        i = 0
        ' Linear search of the low byte through the fifteen entries. For example, a low byte of
        ' &HEE at index 11 gives "oswrch".
        Do While oscode(i) <> &HFF
            If DiscImg(o + 1) = oscode(i) Then
                str = str & "os" & osinst(i)
                ' Returning 6 tells Disassemble both that it should skip its own operand text and
                ' how wide the operand field already is.
                os = 6
                GoTo 0
            End If
            i = i + 1
        Loop
        ' Reached when the high byte is &HFF but no entry matches the low byte.
        os = 0
0:
    End Function
End Module

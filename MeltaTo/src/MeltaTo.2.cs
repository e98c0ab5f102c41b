/*
 * Defines integer enumerations, each given a fixed COM GUID by its Guid attribute. Some enums list
 * exclusive choices, others hold bits to combine with bitwise OR, and some values are shared
 * between members or between enums.
 */
namespace MeltaTo
{
	using System;
	using System.Runtime.InteropServices;
	
	[Guid("EF404EAA-29CB-11D5-8241-00E0B817F73B")] 
	public enum reConstants
	{
		reToggle                   = -9999998,
		reUndefined                = -9999999,
		reDefault                  = -9999996,
		reAutoColor                = -9999997,
		/// <summary>
		/// These are 0x3FFFFFFF and its negation, well apart from the sentinel values above.
		/// </summary>
		reForward                  =  1073741823,
		reBackward                 = -1073741823,
	}

	[Guid("EF404EAC-29CB-11D5-8241-00E0B817F73B")] 
	public enum reFindFlags
	{
		/// <summary>
		/// Single bits, so both can be ORed to 6; without a Flags attribute, ToString of 6 prints
		/// the number, not both names.
		/// </summary>
		reFindMatchWord            =  2,
		reFindMatchCase            =  4,
	}

	[Guid("EF404EA5-29CB-11D5-8241-00E0B817F73B")] 
	public enum reGetTabs
	{
		rePreviousTab              = -3,
		reNextTab                  = -2,
		reThisPos                  = -1,
	}

	[Guid("EF404EA4-29CB-11D5-8241-00E0B817F73B")] 
	public enum reLeaderChars
	{
		reLeaderSpaces             =  0,
		reLeaderDots               =  1,
		reLeaderDashes             =  2,
		reLeaderLines              =  3,
		reLeaderThickLines         =  4,
		reLeaderEquals             =  5,
	}

	[Guid("EF404EA3-29CB-11D5-8241-00E0B817F73B")] 
	public enum reLineSpacingRules
	{
		reLineSpaceSingle          =  0,
		reLineSpace1pt5            =  1,
		reLineSpaceDouble          =  2,
		reLineSpaceAtLeast         =  3,
		reLineSpaceExactly         =  4,
		reLineSpaceMultiple        =  5,
	}

	[Guid("EF404EA2-29CB-11D5-8241-00E0B817F73B")] 
	public enum reListTypes
	{
		reListNone                 =  0,
		reListBullet               =  1,
		reListNumberAsArabic       =  2,
		reListNumberAsLCLetter     =  3,
		reListNumberAsUCLetter     =  4,
		reListNumberAsLCRoman      =  5,
		reListNumberAsUCRoman      =  6,
		reListNumberAsSequence     =  7,
		/// <summary>
		/// List kinds 0 to 7 sit in the low bits and punctuation flags in bits 16 and 17, so
		/// reListNumberAsArabic ORed with reListFlagsPeriod gives 0x20002. reListFlagsPlain,
		/// 0x30000, sets both of those bits.
		/// </summary>
		reListFlagsParentheses     =  0x10000,
		reListFlagsPeriod          =  0x20000,
		reListFlagsPlain           =  0x30000,
	}

	[Guid("EF404EAE-29CB-11D5-8241-00E0B817F73B")] 
	public enum rePosFlags
	{
		/// <summary>
		/// rePosEnd, rePosTop and rePosLeft are all 0, so a stored value cannot tell them apart.
		/// rePosBaseLine, 0x18, contains the rePosBottom bit 8, and rePosCenter, 6, contains the
		/// rePosRight bit 2, so tests against those bits also match the wider values.
		/// </summary>
		rePosStart                 =  0x20,
		rePosEnd                   =  0,
		rePosTop                   =  0,
		rePosBottom                =  8,
		rePosBaseLine              =  0x18,
		rePosLeft                  =  0,
		rePosRight                 =  2,
		rePosCenter                =  6,
	}
	
	[Guid("EF404EA7-29CB-11D5-8241-00E0B817F73B")]
	public enum reUnderlineStyles
	{
		reUnderlineNone            =  0,
		reUnderlineSingle          =  1,
		reUnderlineWords           =  2,
		reUnderlineDouble          =  3,
		reUnderlineDotted          =  4,
		reUnderlineDash            =  5,
		reUnderlineDashDot         =  6,
		reUnderlineDashDotDot      =  7,
		reUnderlineWave            =  8,
		reUnderlineThick           =  9,
		reUnderlineHair            =  10,
		/// <summary>
		/// Same value as reConstants.reUndefined.
		/// </summary>
		reUnderlineUnknown         = -9999999,
	}

	[Guid("EF404EAB-29CB-11D5-8241-00E0B817F73B")] 
	public enum reUnits
	{
		reChar                     =  1,
		reWord                     =  2,
		reSentence                 =  3,
		reParagraph                =  4,
		reLine                     =  5,
		/// <summary>
		/// No member has value 6, so casting 6 to reUnits gives an unnamed value.
		/// </summary>
		reScreen                   =  7,
		reSection                  =  8,
		reColumn                   =  9,
		reRow                      = 10,
		reWindow                   = 11,
		reCell                     = 12,
		reCharFormat               = 13,
		reParaFormat               = 14,
		reTable                    = 15,
		reEmbeddedObject           = 16,
	}	
}

using System;
using System.Windows.Forms;
namespace AxMeltaTo
{
	/// <summary>
	/// Carries the arguments of one printing notification in public fields that are not readonly,
	/// so any code holding an instance can read them and also change them, for example by setting
	/// cancel to true.
	/// </summary>
	public class __SpellEditor_PrintingEvent
	{
		public MeltaTo.ePrintEvents printEvent;
		
		public int pageNum;
		
		public int totalPages;
		
		public bool cancel;
		
		/// <summary>
		/// Copies each argument into its matching field without checks; pageNum and totalPages are
		/// not compared, so pageNum 5 with totalPages 3 is stored as given.
		/// </summary>
		public __SpellEditor_PrintingEvent(MeltaTo.ePrintEvents printEvent, int pageNum, int totalPages, bool cancel)
		{
			this.printEvent = printEvent;
			this.pageNum = pageNum;
			this.totalPages = totalPages;
			this.cancel = cancel;
		}
		
	}
	
	/// <summary>
	/// Follows the same pattern for a spelling error, and every field can be reassigned after
	/// construction.
	/// </summary>
	public class __SpellEditor_SpellingErrorEvent
	{
		public string badWord;
		
		/// <summary>
		/// Holds suggestions as one string rather than a collection; the constructor keeps it
		/// exactly as passed, null included.
		/// </summary>
		public string suggestions;
		
		public int offsetOfWord;
		
		public MeltaTo.eWhatToDo whatToDo;
		
		public __SpellEditor_SpellingErrorEvent(string badWord, string suggestions, int offsetOfWord, MeltaTo.eWhatToDo whatToDo)
		{
			this.badWord = badWord;
			this.suggestions = suggestions;
			this.offsetOfWord = offsetOfWord;
			this.whatToDo = whatToDo;
		}
		
	}
	
	public class __SpellEditor_LinkClickedEvent
	{
		public string sLink;
		
		public int nStartPos;
		
		/// <summary>
		/// This flag stays writable after construction, like the other fields.
		/// </summary>
		public bool bHandleThisLink;
		
		public __SpellEditor_LinkClickedEvent(string sLink, int nStartPos, bool bHandleThisLink)
		{
			this.sLink = sLink;
			this.nStartPos = nStartPos;
			this.bHandleThisLink = bHandleThisLink;
		}
		
	}
	
	public class __SpellEditor_FileDroppedEvent
	{
		public string sFNames;
		
		public int nPosition;
		
		public MeltaTo.eDragDropBehaviorTypes eWhatToDoNow;
		
		public __SpellEditor_FileDroppedEvent(string sFNames, int nPosition, MeltaTo.eDragDropBehaviorTypes eWhatToDoNow)
		{
			this.sFNames = sFNames;
			this.nPosition = nPosition;
			this.eWhatToDoNow = eWhatToDoNow;
		}
		
	}
	
	public class __SpellEditor_SavingDocumentEvent
	{
		public string sFName;
		
		public bool bCancel;
		
		/// <summary>
		/// Stores both values unchanged; a null sFName is kept as null.
		/// </summary>
		public __SpellEditor_SavingDocumentEvent(string sFName, bool bCancel)
		{
			this.sFName = sFName;
			this.bCancel = bCancel;
		}
	}
	
	public class __SpellEditor_ProtectedTextChangeEvent
	{
		public int nStartPos;
		
		public int nEndPos;
		
		public bool bAllowChange;
		
		/// <summary>
		/// The constructor does not check that nStartPos is at most nEndPos, so a start of 9 with
		/// an end of 4 is kept as is.
		/// </summary>
		public __SpellEditor_ProtectedTextChangeEvent(int nStartPos, int nEndPos, bool bAllowChange)
		{
			this.nStartPos = nStartPos;
			this.nEndPos = nEndPos;
			this.bAllowChange = bAllowChange;
		}
		
	}
	public class __SpellEditor_MergeEvent
	{
		/// <summary>
		/// Stores the array reference, not a copy, so changes made through either reference show in
		/// both.
		/// </summary>
		public System.Array mergedFields;
		/// <summary>
		/// Kept apart from mergedFields and never compared with its Length; a four-element array
		/// with nNumFields 2 is stored unchanged.
		/// </summary>
		public int nNumFields;
		
		public __SpellEditor_MergeEvent(System.Array mergedFields, int nNumFields)
		{
			this.mergedFields = mergedFields;
			this.nNumFields = nNumFields;
		}
	}
	public class __SpellEditor_MergeFieldCalcEvent
	{
	
		public string sFieldNameToCalc;
		
		public string sFieldValue;
		
		/// <summary>
		/// Keeps the ADODB Fields object the caller passed, without copying it.
		/// </summary>
		public ADODB.Fields dBFields;
		
		public int nNumFields;
		
		public __SpellEditor_MergeFieldCalcEvent(string sFieldNameToCalc, string sFieldValue, ADODB.Fields dBFields, int nNumFields)
		{
			this.sFieldNameToCalc = sFieldNameToCalc;
			this.sFieldValue = sFieldValue;
			this.dBFields = dBFields;
			this.nNumFields = nNumFields;
		}
	}
	public class __SpellEditor_MergeFieldCalcForXMLEvent
	{
		public string sFieldNameToCalc;

		public string sFieldValue;

		public System.Array fields;

		public int nNumFields;
		
		public __SpellEditor_MergeFieldCalcForXMLEvent(string sFieldNameToCalc, string sFieldValue, System.Array fields, int nNumFields)
		{
			this.sFieldNameToCalc = sFieldNameToCalc;
			this.sFieldValue = sFieldValue;
			this.fields = fields;
			this.nNumFields = nNumFields;
		}
	}
	
	public class __SpellEditor_PopupMenuEventEvent
	{
		public string wordOver;
		
		public string whatHappened;
		
		/// <summary>
		/// Writable after construction, like cancel on the printing class.
		/// </summary>
		public bool cancel;
		
		public __SpellEditor_PopupMenuEventEvent(string wordOver, string whatHappened, bool cancel)
		{
			this.wordOver = wordOver;
			this.whatHappened = whatHappened;
			this.cancel = cancel;
		}
	}
}

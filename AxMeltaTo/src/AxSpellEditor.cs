/*
 * Wraps an ActiveX rich-text editor with spell checking as a Windows Forms control, so .NET code
 * can set its properties, call its methods and handle its events. AxHost creates the COM control
 * from the CLSID. AttachInterfaces then casts it to the typed interface kept in ocx, and
 * CreateSink connects an event multicaster to the control's event source. Every property and
 * method that forwards to the control throws InvalidActiveXStateException until ocx is set, except
 * Text, BackColor, Enabled and Font, which fall back to the base Control values. Control events
 * come in through the multicaster, which calls the internal Raise methods that fire the matching
 * public .NET events.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace AxMeltaTo 
{
	/// <summary>
	/// DesignTimeVisible lets the control appear in the designer. DefaultProperty makes Text the
	/// property the property grid selects first. DefaultEvent makes a designer double-click create
	/// a Change handler. The CLSID here is what AxHost uses to create the COM object, so it cannot
	/// change independently of the constructor argument.
	/// </summary>
	[System.ComponentModel.DesignTimeVisibleAttribute(true)]
	[System.ComponentModel.DefaultPropertyAttribute("Text")]
	[System.ComponentModel.DefaultEventAttribute("Change")]
	[System.Windows.Forms.AxHost.ClsidAttribute("{AAF83940-A35C-11D4-A134-0050DABA79F3}")]
	public class AxSpellEditor:AxHost
	{
		/// <summary>
		/// The typed interface to the hosted control. It is null until AttachInterfaces succeeds,
		/// and every member checks it before use.
		/// </summary>
		private MeltaTo._SpellEditor ocx ;
		/// <summary>
		/// Forwards the control's COM events to the Raise methods. It is created in CreateSink.
		/// </summary>
		private AxSpellEditorEventMulticaster eventMulticaster ;
		/// <summary>
		/// Holds the event connection so DetachSink can disconnect it. It stays null if CreateSink
		/// failed.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie ;

		/// <summary>
		/// The string passed to the base must match the CLSID in the class attribute, because
		/// AxHost creates the control from it.
		/// </summary>
		public AxSpellEditor():base("AAF83940-A35C-11D4-A134-0050DABA79F3")
		{
			// Routes the designer's About command to ShowAboutBox. That method throws if the
			// control is not created.
			this.SetAboutBoxDelegate( new AboutBoxDelegate( ShowAboutBox ) );
		}

		
		/// <summary>
		/// DispId binds this property to the dispatch ID the control declares for it.
		/// DesignerSerializationVisibility.Hidden stops the designer from writing an assignment
		/// into form initialisation code. That matters because such an assignment could run before
		/// the control exists, and this setter would then throw.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027173)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowReturnChar
		{
			// Like the other throwing getters, this one raises InvalidActiveXStateException rather
			// than returning a default while ocx is null. Callers must therefore wait until
			// AttachInterfaces has succeeded.
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowReturnChar",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowReturnChar ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowReturnChar",AxHost.ActiveXInvokeKind.PropertySet);
				// The value goes straight to the control and is not cached in the wrapper, so a
				// later get returns whatever the control currently reports, not necessarily this
				// value.
				ocx.AllowReturnChar = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean with no checks on the wrapper side. Its state lives only
		/// in the control and is lost if the control is recreated, unless the control persists it
		/// itself.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027172)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowTabChar
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowTabChar",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowTabChar ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowTabChar",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowTabChar = value  ;
			}
		}

		
		/// <summary>
		/// Browsable(false) hides this from the property grid, and Hidden keeps it out of designer
		/// code, so the only way to set it is from code after the control has been created.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027171)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string LicenseKey
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("LicenseKey",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.LicenseKey ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("LicenseKey",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.LicenseKey = value  ;
			}
		}

		
		/// <summary>
		/// This is a plain boolean pass-through. The PropertySet kind in the exception tells a
		/// caller that the failure came from a write attempt made before the control existed.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027170)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool FlatToolbars
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FlatToolbars",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FlatToolbars ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FlatToolbars",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FlatToolbars = value  ;
			}
		}

		
		/// <summary>
		/// The string passes to and from the control unchanged. The wrapper does no RTF parsing,
		/// encoding or validation, so malformed input is left for the control to reject or accept.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027169)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelectedTextRTF
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedTextRTF",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectedTextRTF ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedTextRTF",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectedTextRTF = value ;
			}
		}

		/// <summary>
		/// Bindable(Yes) lets Windows Forms data binding target this property. A binding that
		/// pushes a value before the control exists goes through the same setter and therefore
		/// meets the same InvalidActiveXStateException.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027168)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Bindable(global::System.ComponentModel.BindableSupport.Yes)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string TextRTF
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextRTF",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TextRTF ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextRTF",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextRTF = value ;
			}
		}

		/// <summary>
		/// DispId 0 makes Text the default member of the control's dispatch interface. Overriding
		/// Control.Text means code holding a plain Control reference, such as layout or binding
		/// code, also reaches the hosted control's text.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(0)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Bindable(global::System.ComponentModel.BindableSupport.Yes)]
		[global::System.ComponentModel.Browsable(true)]
		public override string Text
		{
			get
			{
				// Reads from the control only when it exists and its properties are valid;
				// otherwise it falls back to the text kept by the base class. Unlike the other
				// properties, this one never throws when the control is absent.
				if(ocx != null && this.PropsValid() )
					return ocx.Text;
	
				return base.Text ;
			}
			set
			{
				// The base is set first, so a value assigned before the control is created is
				// still returned by the getter. It is forwarded to the control only when the
				// control exists.
				base.Text = value;
				// The control is updated after base.Text. If the COM call throws, base.Text
				// already holds the new value even though the control does not.
				if(ocx != null )
					ocx.Text = value ;
			}
		}

		
		/// <summary>
		/// This property is read-only in the wrapper. It pairs with OLEObject(index) for walking
		/// embedded objects, although the wrapper never compares an index against this count.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027167)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int OLEObjectCount
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("OLEObjectCount",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.OLEObjectCount ;
			}
		}

		/// <summary>
		/// Selection text is passed through as a plain string. Reads and writes both need a live
		/// control, as the two null checks enforce.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027166)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelectedText
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedText",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectedText ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedText",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectedText = value ;
			}
		}

		
		/// <summary>
		/// The enum type comes from the control's type library. Because C# allows any underlying
		/// integer to be cast to an enum, an undefined value still reaches the control without a
		/// check here.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027165)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual MeltaTo.eDragDropBehaviorTypes DragDropBehavior
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("DragDropBehavior",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DragDropBehavior ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("DragDropBehavior",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DragDropBehavior = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Any URL handling it switches is done entirely inside the
		/// control, and the wrapper only relays the flag.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027164)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AutoHandleURLs
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoHandleURLs",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoHandleURLs ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoHandleURLs",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AutoHandleURLs = value  ;
			}
		}

		
		/// <summary>
		/// A negative DispId is one of the IDs OLE reserves for standard stock properties, so
		/// containers can recognise it without reading the control's type library. The type is the
		/// control's own enum, not the Windows Forms BorderStyle.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(-504)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual MeltaTo.eBorderStyles BorderStyle
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("BorderStyle",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.BorderStyle ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("BorderStyle",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.BorderStyle = value  ;
			}
		}

		
		/// <summary>
		/// The toolbar flags from here down to ShowStatusBar are independent pass-through booleans.
		/// Setting one does not change the others in the wrapper.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027163)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowToolBar
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowToolBar",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowToolBar ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowToolBar",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowToolBar = value  ;
			}
		}

		
		/// <summary>
		/// This DispId sits two below ShowToolBar's, not one. The wrapper relies only on the
		/// attribute value, so each ID must stay exactly as the control declares it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027161)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowFileToolButtons
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowFileToolButtons",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowFileToolButtons ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowFileToolButtons",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowFileToolButtons = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Its layout string is exposed separately through
		/// FontbarLayout.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027160)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowFontBar
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowFontBar",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowFontBar ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowFontBar",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowFontBar = value  ;
			}
		}

		
		/// <summary>
		/// This pass-through boolean controls a bar whose caption and contents are set through
		/// StatusBarCaption and StatusBarDisplayItems.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027159)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowStatusBar
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowStatusBar",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowStatusBar ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowStatusBar",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowStatusBar = value  ;
			}
		}

		
		/// <summary>
		/// The caption string is forwarded unchanged, with no length check or trimming in the
		/// wrapper.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027158)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string StatusBarCaption
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("StatusBarCaption",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.StatusBarCaption ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("StatusBarCaption",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.StatusBarCaption = value ;
			}
		}

		
		/// <summary>
		/// This is the control's enum, passed through unchecked. Any combination of its values is
		/// decided by the control, not by the wrapper.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027157)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual MeltaTo.eStatusBarItems StatusBarDisplayItems
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("StatusBarDisplayItems",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.StatusBarDisplayItems ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("StatusBarDisplayItems",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.StatusBarDisplayItems = value ;
			}
		}

		
		/// <summary>
		/// The path is a plain string. The wrapper does not check that the file exists or resolve a
		/// relative path, so both are left to the control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027156)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string CustomDictionaryFileName
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("CustomDictionaryFileName",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CustomDictionaryFileName ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("CustomDictionaryFileName",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CustomDictionaryFileName = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Like the other spell-check options below, it is read and
		/// written only through the live control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027155)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool CheckOnFocusLoss
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("CheckOnFocusLoss",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.CheckOnFocusLoss ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("CheckOnFocusLoss",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.CheckOnFocusLoss = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. SpellCheckCancelled is the event the control may raise
		/// through the multicaster when a check ends that way.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027154)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowCancel
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowCancel",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowCancel ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowCancel",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowCancel = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Words added at run time can also be supplied directly
		/// with AddWordsToCustom.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027153)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowAddToCustom
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowAddToCustom",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowAddToCustom ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowAddToCustom",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowAddToCustom = value  ;
			}
		}

		
		/// <summary>
		/// This uses the control's enum, unchecked by the wrapper. DoneAction and SpellCheckDone
		/// are separate: setting this property does not subscribe to anything.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027152)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual MeltaTo.eDoneAction DoneAction
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("DoneAction",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.DoneAction ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("DoneAction",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.DoneAction = value ;
			}
		}

		
		/// <summary>
		/// The ignore options from here to IgnoreInternetAddrs are independent booleans forwarded
		/// unchanged. The wrapper never combines them.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027151)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IgnoreAllCaps
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreAllCaps",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IgnoreAllCaps ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreAllCaps",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IgnoreAllCaps = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean with the same null-check rule as every throwing property.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027150)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IgnoreWithNumbers
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreWithNumbers",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IgnoreWithNumbers ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreWithNumbers",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IgnoreWithNumbers = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Matching of addresses, if any, is done by the control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027149)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IgnoreInternetAddrs
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreInternetAddrs",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IgnoreInternetAddrs ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreInternetAddrs",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IgnoreInternetAddrs = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. Whatever it changes happens inside the control; the
		/// wrapper itself swallows no errors here.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027148)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AutoHandleErrors
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoHandleErrors",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AutoHandleErrors ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AutoHandleErrors",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AutoHandleErrors = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean with no wrapper-side default, so its initial value is
		/// whatever the control starts with.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027147)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool SuggestCorrections
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SuggestCorrections",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SuggestCorrections ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SuggestCorrections",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SuggestCorrections = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean that pairs with PassiveCheckColor below.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027146)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool PassiveChecking
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PassiveChecking",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PassiveChecking ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PassiveChecking",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PassiveChecking = value  ;
			}
		}

		
		/// <summary>
		/// ComAliasName records that the control's own type is a 32-bit unsigned OLE colour, while
		/// .NET callers see a Color. OLE colours keep red in the low byte, so Color.Blue is sent as
		/// 0x00FF0000, which is 16711680.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027145)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.Runtime.InteropServices.ComAliasName("System.UInt32")]
		public virtual System.Drawing.Color PassiveCheckColor
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PassiveCheckColor",AxHost.ActiveXInvokeKind.PropertyGet);
				// The control stores colours as unsigned OLE colours, so both directions convert
				// through AxHost helpers.
				return AxHost.GetColorFromOleColor( ocx.PassiveCheckColor );
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PassiveCheckColor",AxHost.ActiveXInvokeKind.PropertySet);
				// GetOleColorFromColor returns an int-compatible value that is cast to uint to
				// match the control's property type.
				ocx.PassiveCheckColor = (uint) AxHost.GetOleColorFromColor( value ) ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. It is separate from IgnoreAllCaps, and the wrapper never
		/// derives one from the other.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027144)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool IgnoreCase
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreCase",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.IgnoreCase ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("IgnoreCase",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.IgnoreCase = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. It is distinct from Enabled, which also updates
		/// base.Enabled, while this one exists only in the control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027143)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ReadOnly
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ReadOnly",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ReadOnly ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ReadOnly",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ReadOnly = value  ;
			}
		}

		/// <summary>
		/// DispId -501 is the standard stock BackColor ID. The override lets Windows Forms ambient
		/// and designer code reach the control's background, and the conversion works as in
		/// PassiveCheckColor; for example, Color.White becomes 0x00FFFFFF.
		/// </summary>
		[global::System.ComponentModel.Browsable(true)]
		[global::System.Runtime.InteropServices.DispId(-501)]
		[global::System.Runtime.InteropServices.ComAliasName("System.UInt32")]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override Color BackColor
		{
			get
			{
				// The colour is converted from the control's OLE colour only when the control is
				// live; otherwise the base colour is returned.
				if(ocx != null && PropsValid() )
					return AxHost.GetColorFromOleColor( ocx.BackColor );
				return base.BackColor ;
				
			}
			set
			{
				// The base value is kept in step, and the control receives the value as an
				// unsigned OLE colour.
				base.BackColor = value;
				if(ocx != null )
					ocx.BackColor = (uint)AxHost.GetOleColorFromColor( value ) ;
			}
		}

		/// <summary>
		/// This overrides Control.Enabled, so disabling a parent container that sets Enabled on its
		/// children reaches the hosted control too, once it exists.
		/// </summary>
		[global::System.ComponentModel.Browsable(true)]
		[global::System.Runtime.InteropServices.DispId(-514)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override bool Enabled
		{
			get
			{
				// Falls back to the base Enabled until the control is live.
				if(ocx != null && PropsValid() )
					return ocx.Enabled;
	
				return base.Enabled ;
			}
			set
			{
				// The base is updated even when the control is absent, so the fallback getter
				// reflects the assignment.
				base.Enabled = value;
				// The control is told only when it exists. A value set earlier stays in
				// base.Enabled and is not pushed later by this wrapper.
				if(ocx != null )
					ocx.Enabled = value ;
			}
		}

		
		/// <summary>
		/// This is writable as well as readable, and either direction goes straight to the control.
		/// The wrapper keeps no modified flag of its own.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027142)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual bool Modified
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("Modified",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.Modified ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("Modified",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.Modified = value  ;
			}
		}

		
		/// <summary>
		/// This is hidden from both the grid and designer code, so a file name can only be set at
		/// run time. It is forwarded as given, without path checks.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027141)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string FileName
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FileName",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FileName ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FileName",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FileName = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean with the usual null-check rule.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027140)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool HideSelection
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("HideSelection",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HideSelection ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("HideSelection",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HideSelection = value  ;
			}
		}

		
		/// <summary>
		/// The window handle is exposed as a 32-bit int, as the control declares it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(-515)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.Runtime.InteropServices.ComAliasName("System.Int32")]
		public virtual int hWnd
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("hWnd",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.hWnd ;
			}
		}

		
		/// <summary>
		/// This is an int passed through unchanged. The wrapper does not reject zero or negative
		/// values, so their meaning is left to the control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027139)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int MaxLength
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MaxLength",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MaxLength ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MaxLength",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MaxLength = value ;
			}
		}

		/// <summary>
		/// ComAliasName records that the control stores a stdole.StdPicture, which the accessors
		/// convert to and from System.Drawing.Image through AxHost helpers.
		/// </summary>
		[global::System.Runtime.InteropServices.ComAliasName("stdole.StdPicture")]
		[global::System.Runtime.InteropServices.DispId(1745027138)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual System.Drawing.Image MouseIcon
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MouseIcon",AxHost.ActiveXInvokeKind.PropertyGet);
				// Each get builds a new Image from the control's picture.
				return AxHost.GetPictureFromIPicture( ocx.MouseIcon );
			}
			set
			{
				// The cast to StdPicture relies on GetIPictureFromPicture returning an object that
				// implements that interface.
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MouseIcon",AxHost.ActiveXInvokeKind.PropertySet);
				// Converts the managed Image to an OLE picture. The getter converts the other way,
				// so reading the property returns a new Image rather than the one assigned.
				ocx.MouseIcon = (stdole.StdPicture) AxHost.GetIPictureFromPicture( value );
			}
		}

		
		/// <summary>
		/// This uses an enum from the VB runtime type library and forwards values unchecked,
		/// including values that the enum does not name.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027137)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual VBRUN.MousePointerConstants MousePointer
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MousePointer",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MousePointer ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MousePointer",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MousePointer = value ;
			}
		}

		
		/// <summary>
		/// This is typed as object, so any value reaches the control unconverted. Bindable(Default)
		/// leaves it to data binding's default rules, unlike TextRTF's explicit Yes.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027204)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		[global::System.ComponentModel.Bindable(global::System.ComponentModel.BindableSupport.Default)]
		public virtual object TextRTFMemo
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextRTFMemo",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TextRTFMemo ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextRTFMemo",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextRTFMemo = value ;
			}
		}

		
		/// <summary>
		/// The indent properties from here to SelIndent are ints passed through unchanged. Their
		/// units are defined by the control, and the wrapper performs no scaling.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027230)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelRightIndent
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelRightIndent",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelRightIndent ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelRightIndent",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelRightIndent = value ;
			}
		}

		
		/// <summary>
		/// The wrapper does no unit conversion. Its value relates to SelIndent only inside the
		/// control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027229)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelHangingIndent
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelHangingIndent",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelHangingIndent ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelHangingIndent",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelHangingIndent = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through int. GetSelectedParagraphAttributes returns related indent values
		/// in one call.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027228)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelIndent
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelIndent",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelIndent ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelIndent",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelIndent = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean for a display option, forwarded unchanged.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027227)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowRuler
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowRuler",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowRuler ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowRuler",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowRuler = value  ;
			}
		}

		
		/// <summary>
		/// This and SelectedTextHTML below are separate dispatch members. The wrapper forwards each
		/// one to its own control property and never maps one onto the other.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027226)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelTextHTML
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelTextHTML",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelTextHTML ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelTextHTML",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelTextHTML = value ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through with no HTML processing in the wrapper.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027225)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelectedTextHTML
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedTextHTML",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelectedTextHTML ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelectedTextHTML",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelectedTextHTML = value ;
			}
		}

		
		/// <summary>
		/// This is the whole-document HTML string, forwarded unchanged. It does not touch
		/// base.Text, so the Text fallback is not affected.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027224)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string TextHTML
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextHTML",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TextHTML ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextHTML",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextHTML = value  ;
			}
		}

		
		/// <summary>
		/// This is typed as an int and forwarded unchecked. Valid numbering styles are defined only
		/// by the control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027223)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelNumberingStyle
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingStyle",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelNumberingStyle ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingStyle",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelNumberingStyle = value ;
			}
		}

		
		/// <summary>
		/// DispId -512 is the standard stock Font ID. ComAliasName records that the control holds a
		/// stdole.StdFont, which the accessors convert through AxHost's IFont helpers.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(-512)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(true)]
		[global::System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
		public override System.Drawing.Font Font
		{
			get
			{
				// The control's Font is cast to stdole.IFont because GetFontFromIFont takes that
				// interface. The getter reads through the control only when PropsValid allows it,
				// and otherwise falls back to base.Font.
				if(ocx != null && PropsValid() )
					return AxHost.GetFontFromIFont( (stdole.IFont)ocx.Font );
				return base.Font ;
			}
			set
			{
				// The value is stored on the base first, so the getter's fallback stays consistent
				// before the control is created. The value is forwarded to the control only when
				// it exists.
				base.Font = value;
				if(ocx != null )
					ocx.Font= (stdole.StdFont)AxHost.GetIFontFromFont( value ) ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through. It is one of several RTF views (TextRTF, SelectedTextRTF,
		/// SelRTF), each mapped to its own dispatch member.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027222)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelTextRTF
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelTextRTF",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelTextRTF ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelTextRTF",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelTextRTF = value  ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through with its own dispatch ID, separate from SelectedText.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027221)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelText
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelText",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelText ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelText",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelText = value  ;
			}
		}

		
		/// <summary>
		/// The setter assigns an object straight to the control, so the interface types this as
		/// object. The wrapper neither converts nor checks the value, and callers must cast what
		/// they read.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027220)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelCharOffset
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelCharOffset",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelCharOffset ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelCharOffset",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelCharOffset = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed like the other Sel formatting properties. Any boxed value is sent
		/// as is, and the control decides whether it is acceptable.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027219)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelAlignment
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelAlignment",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelAlignment ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelAlignment",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelAlignment = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed and passed through. GetSelectedParagraphAttributes returns bullet
		/// state as a typed enum if a typed value is needed.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027218)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelBullet
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBullet",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelBullet ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBullet",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelBullet = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed, unlike PassiveCheckColor. No OLE colour conversion happens, so
		/// callers must supply whatever representation the control expects.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027217)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelColor
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelColor",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelColor ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelColor",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelColor = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed with no Color conversion in the wrapper. It is the same rule as
		/// SelColor.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027216)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelBackColor
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBackColor",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelBackColor ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBackColor",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelBackColor = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed and passed through. FontSize below is a separate whole-document
		/// property.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027215)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelFontSize
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelFontSize",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelFontSize ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelFontSize",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelFontSize = value ;
			}
		}

		
		/// <summary>
		/// This is object-typed and passed through. Compare it with FontName, which is typed as
		/// string.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027214)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelFontName
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelFontName",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelFontName ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelFontName",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelFontName = value ;
			}
		}

		
		/// <summary>
		/// The font-style properties from here to SelProtected are object-typed and passed through
		/// unchanged. For typed results, use GetSelectedFontAttributes.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027213)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelBold
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBold",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelBold ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelBold",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelBold = value ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through; the wrapper boxes or unboxes nothing.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027212)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelItalic
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelItalic",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelItalic ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelItalic",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelItalic = value ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through with the usual null-check rule.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027211)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelUnderline
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelUnderline",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelUnderline ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelUnderline",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelUnderline = value ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through. The spelling of the name comes from the control's
		/// interface and must stay as is for the dispatch binding.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027210)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelStrikethru
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelStrikethru",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelStrikethru ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelStrikethru",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelStrikethru = value ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through. ProtectedTextChange is the event the control may raise
		/// through the multicaster for protected text.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027209)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelProtected
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelProtected",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelProtected ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelProtected",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelProtected = value ;
			}
		}

		
		/// <summary>
		/// This is a directory string forwarded unchanged, without checks on the wrapper side.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027256)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string HTMLImgDir
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("HTMLImgDir",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.HTMLImgDir ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("HTMLImgDir",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.HTMLImgDir = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027255)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool ShowHTMLinDlgs
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowHTMLinDlgs",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ShowHTMLinDlgs ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ShowHTMLinDlgs",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ShowHTMLinDlgs = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. It is separate from the ShowPrintDialog method, which
		/// opens the dialog directly.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027254)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool PrintTBShowsDlg
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PrintTBShowsDlg",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.PrintTBShowsDlg ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("PrintTBShowsDlg",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.PrintTBShowsDlg = value  ;
			}
		}

		
		/// <summary>
		/// This is a layout string forwarded verbatim. Its format is defined entirely by the
		/// control.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027253)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string FontbarLayout
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontbarLayout",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FontbarLayout ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontbarLayout",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FontbarLayout = value ;
			}
		}

		
		/// <summary>
		/// This is a layout string forwarded verbatim, like FontbarLayout.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027252)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string ToolbarLayout
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ToolbarLayout",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.ToolbarLayout ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("ToolbarLayout",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.ToolbarLayout = value ;
			}
		}

		
		/// <summary>
		/// This is read-only. Use it as the upper bound when looping over GetAutoTypePair, since
		/// the wrapper does not validate nWhich against it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027251)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int NumAutoTypePairs
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("NumAutoTypePairs",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.NumAutoTypePairs ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through with its own dispatch member, distinct from SelTextRTF and
		/// SelectedTextRTF.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027250)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual string SelRTF
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelRTF",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelRTF ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelRTF",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelRTF = value  ;
			}
		}

		
		/// <summary>
		/// This is an int passed through unchecked. It and SelLength are separate calls, so setting
		/// both takes two round trips to the control; SetSelection sets a range in one call.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027249)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelStart
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelStart",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelStart ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelStart",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelStart = value  ;
			}
		}

		
		/// <summary>
		/// This is an int passed through unchecked. The wrapper does not clamp it to the document
		/// length.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027248)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual int SelLength
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelLength",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelLength ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelLength",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelLength = value  ;
			}
		}

		
		/// <summary>
		/// This is separate from the Font override. It is a plain string sent straight to the
		/// control, and setting it does not update base.Font.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027247)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string FontName
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontName",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FontName ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontName",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FontName = value  ;
			}
		}

		
		/// <summary>
		/// This is object-typed, so a size can be sent in whatever form the caller boxes, with no
		/// wrapper conversion.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027246)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object FontSize
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontSize",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.FontSize ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("FontSize",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FontSize = value  ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027245)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[global::System.ComponentModel.Browsable(false)]
		public virtual object SelNumberingTab
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingTab",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelNumberingTab ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingTab",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelNumberingTab = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. InsertImageFName is the method that inserts an image.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027267)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool InsertImagesAsObjects
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("InsertImagesAsObjects",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.InsertImagesAsObjects ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("InsertImagesAsObjects",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.InsertImagesAsObjects = value  ;
			}
		}

		
		/// <summary>
		/// This is read-only. The count is computed by the control on each read, and the wrapper
		/// does not cache it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027266)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int NumPrintablePages
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("NumPrintablePages",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.NumPrintablePages ;
			}
		}

		
		/// <summary>
		/// This is an int passed through unchecked.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027265)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual int InitialPageNumber
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("InitialPageNumber",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.InitialPageNumber ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("InitialPageNumber",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.InitialPageNumber = value ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027264)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowPaste
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowPaste",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPaste ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowPaste",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPaste = value  ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through for a document form of the text, forwarded unchanged.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027273)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string TextDOC
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextDOC",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.TextDOC ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("TextDOC",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextDOC = value  ;
			}
		}

		
		/// <summary>
		/// This and MergeFieldEnd below are strings forwarded verbatim. The wrapper does not check
		/// that the two are set consistently.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027272)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string MergeFieldStart
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MergeFieldStart",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MergeFieldStart ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MergeFieldStart",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MergeFieldStart = value  ;
			}
		}

		
		/// <summary>
		/// This is a string pass-through that pairs with MergeFieldStart.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027271)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual string MergeFieldEnd
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MergeFieldEnd",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.MergeFieldEnd ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("MergeFieldEnd",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.MergeFieldEnd = value  ;
			}
		}

		
		/// <summary>
		/// This is a pass-through boolean. It relates to AddPopupMenuItem and the PopupMenuEvent
		/// event only through the control's own behaviour.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027270)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual bool AllowPopupMenu
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowPopupMenu",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.AllowPopupMenu ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("AllowPopupMenu",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.AllowPopupMenu = value  ;
			}
		}

		
		/// <summary>
		/// This is an object pass-through.
		/// </summary>
		[global::System.Runtime.InteropServices.DispId(1745027269)]
		[global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public virtual object SelNumberingStart
		{
			get
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingStart",AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.SelNumberingStart ;
			}
			set
			{
				if(ocx == null )
					throw new AxHost.InvalidActiveXStateException("SelNumberingStart",AxHost.ActiveXInvokeKind.PropertySet);
				ocx.SelNumberingStart = value ;
			}
		}

		
		/// <summary>
		/// Change is the DefaultEvent named in the class attributes. Like every event below, it
		/// fires only when its Raise method is called from the multicaster, and only if CreateSink
		/// connected.
		/// </summary>
		public event System.EventHandler Change;

		/// <summary>
		/// The Event suffix keeps this from hiding the Click event inherited from Control.
		/// Subscribing to plain Click will not receive the control's clicks through this wrapper.
		/// </summary>
		public event System.EventHandler ClickEvent;

		public event System.EventHandler DblClick;

		/// <summary>
		/// This uses a control-specific handler type rather than KeyEventHandler, and the Event
		/// suffix keeps it from clashing with Control.KeyDown.
		/// </summary>
		public event __SpellEditor_KeyDownEventHandler KeyDownEvent;

		public event __SpellEditor_KeyPressEventHandler KeyPressEvent;

		public event __SpellEditor_KeyUpEventHandler KeyUpEvent;

		/// <summary>
		/// The mouse events use the same suffix rule as the key events, so Control.MouseDown and
		/// this event are distinct and are raised from different sources.
		/// </summary>
		public event __SpellEditor_MouseDownEventHandler MouseDownEvent;

		public event __SpellEditor_MouseMoveEventHandler MouseMoveEvent;

		public event __SpellEditor_MouseUpEventHandler MouseUpEvent;

		public event System.EventHandler SelChange;

		/// <summary>
		/// This carries control-specific event data, passed to subscribers exactly as the
		/// multicaster supplies it.
		/// </summary>
		public event __SpellEditor_PrintingEventHandler Printing;

		/// <summary>
		/// This and LosingFocus are named apart from Control.GotFocus and Control.LostFocus. They
		/// are invoked only by RaiseOnGainedFocus and RaiseOnLosingFocus, not by Windows Forms
		/// focus handling.
		/// </summary>
		public event System.EventHandler GainedFocus;

		public event System.EventHandler LosingFocus;

		/// <summary>
		/// This carries control-specific event data. Handlers run synchronously, inside the Raise
		/// call that the multicaster makes.
		/// </summary>
		public event __SpellEditor_SpellingErrorEventHandler SpellingError;

		public event System.EventHandler SpellCheckDone;

		public event __SpellEditor_ToolbuttonClickEventHandler ToolbuttonClick;

		public event __SpellEditor_LinkClickedEventHandler LinkClicked;

		/// <summary>
		/// This carries control-specific event data describing the drop, passed through unchanged.
		/// </summary>
		public event __SpellEditor_FileDroppedEventHandler FileDropped;

		/// <summary>
		/// SavingDocument and SavedDocument, and likewise the Opening and Opened pair, are separate
		/// events. Each pair is raised by two distinct Raise methods.
		/// </summary>
		public event __SpellEditor_SavingDocumentEventHandler SavingDocument;

		public event __SpellEditor_SavedDocumentEventHandler SavedDocument;

		public event __SpellEditor_OpeningDocumentEventHandler OpeningDocument;

		public event __SpellEditor_OpenedDocumentEventHandler OpenedDocument;

		public event System.EventHandler NewDocumentCreated;

		/// <summary>
		/// This carries control-specific event data. Handlers share a single args object, as
		/// described for the Raise methods.
		/// </summary>
		public event __SpellEditor_NewDocumentRequestEventHandler NewDocumentRequest;

		public event __SpellEditor_ProtectedTextChangeEventHandler ProtectedTextChange;

		public event System.EventHandler SpellCheckCancelled;

		/// <summary>
		/// The merge events carry control-specific data and are the .NET side of whatever the
		/// control reports during merging.
		/// </summary>
		public event __SpellEditor_MergeEventHandler Merge;

		public event __SpellEditor_MergeFieldCalcEventHandler MergeFieldCalc;

		public event __SpellEditor_MergeFieldCalcForXMLEventHandler MergeFieldCalcForXML;

		/// <summary>
		/// The doubled Event in the name comes from the control's own event name plus the suffix.
		/// </summary>
		public event __SpellEditor_PopupMenuEventEventHandler PopupMenuEvent;

		/// <summary>
		/// The file name is forwarded unchanged. The wrapper does not load or check the image.
		/// </summary>
		public virtual void InsertImageFName(string sImageFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("InsertImageFName",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.InsertImageFName( sImageFName) ;
		}


		/// <summary>
		/// The ADO recordset is passed as the COM object itself. The wrapper neither opens,
		/// positions nor closes it.
		/// </summary>
		public virtual void MergeWithRecordset(ADODB.Recordset rsMerge)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("MergeWithRecordset",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.MergeWithRecordset( rsMerge) ;
		}


		/// <summary>
		/// The three counts come back through ref parameters, filled in by the control.
		/// </summary>
		public virtual void GetDocumentInfo(ref int nNumChars,ref int nNumParagraphs,ref int nNumWords)
		{
			// C# requires the three variables to be assigned before a ref call. Their incoming
			// values are sent to the control too, so initialising them to 0 is the usual choice.
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetDocumentInfo",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetDocumentInfo( ref  nNumChars,ref  nNumParagraphs,ref  nNumWords) ;
		}


		public virtual void LoadCCD(string sFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadCCD",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The single-argument overload always appends to the existing entries (true). Use the
			// two-argument form to replace them.
			ocx.LoadCCD( sFName,true) ;
		}

		/// <summary>
		/// The full overload lets callers pass false explicitly, which the short overload never
		/// does.
		/// </summary>
		public virtual void LoadCCD(string sFName,bool bAppendToExisting)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadCCD",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadCCD( sFName,bAppendToExisting) ;
		}


		/// <summary>
		/// The printer name goes to the control as given. The wrapper does not look it up among
		/// installed printers.
		/// </summary>
		public virtual void PrintSelectionToNamedPrinter(string sPrinterName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintSelectionToNamedPrinter",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The single-argument overload passes true for bCompleteDocument.
			ocx.PrintSelectionToNamedPrinter( sPrinterName,true) ;
		}

		/// <summary>
		/// Full overload, with bCompleteDocument chosen by the caller.
		/// </summary>
		public virtual void PrintSelectionToNamedPrinter(string sPrinterName,bool bCompleteDocument)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintSelectionToNamedPrinter",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.PrintSelectionToNamedPrinter( sPrinterName,bCompleteDocument) ;
		}


		/// <summary>
		/// All eight values are output through ref parameters. Their order matches
		/// SetPrintHeadersAndFooters.
		/// </summary>
		public virtual void GetPrintHeadersAndFooters(ref string sFirstPageHeader,ref string sFirstPageFooter,ref string sRemainingPagesHeader,ref string sRemainingPagesFooter,ref string sHeaderFontName,ref int nHeaderFontSizeInPoints,ref string sFooterFontName,ref int nFooterFontSizeInPoints)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetPrintHeadersAndFooters",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetPrintHeadersAndFooters( ref  sFirstPageHeader,ref  sFirstPageFooter,ref  sRemainingPagesHeader,ref  sRemainingPagesFooter,ref  sHeaderFontName,ref  nHeaderFontSizeInPoints,ref  sFooterFontName,ref  nFooterFontSizeInPoints) ;
		}


		/// <summary>
		/// The XML string is forwarded unchanged. The wrapper does no parsing or schema check.
		/// </summary>
		public virtual void MergeWithXML(string sXML)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("MergeWithXML",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.MergeWithXML( sXML) ;
		}


		/// <summary>
		/// The caption is forwarded unchanged. Duplicate captions are not detected by the wrapper.
		/// </summary>
		public virtual void AddPopupMenuItem(string sMenuCaption)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddPopupMenuItem",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AddPopupMenuItem( sMenuCaption) ;
		}


		public virtual void LoadAutoTypeFromFile(string sFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadAutoTypeFromFile",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The single-argument overload appends to the existing pairs (true).
			ocx.LoadAutoTypeFromFile( sFName,true) ;
		}

		/// <summary>
		/// Full overload. Passing false for bAppendToExisting is possible only here, not in the
		/// short form.
		/// </summary>
		public virtual void LoadAutoTypeFromFile(string sFName,bool bAppendToExisting)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadAutoTypeFromFile",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadAutoTypeFromFile( sFName,bAppendToExisting) ;
		}


		/// <summary>
		/// The file name is forwarded unchanged, so the same path can be handed back to
		/// LoadAutoTypeFromFile.
		/// </summary>
		public virtual void SaveAutoTypeToFile(string sFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveAutoTypeToFile",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveAutoTypeToFile( sFName) ;
		}


		/// <summary>
		/// This forwards the call with no arguments and no result. Any dialog it shows is owned by
		/// the control.
		/// </summary>
		public virtual void ShowPrintPreview()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowPrintPreview",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowPrintPreview() ;
		}


		/// <summary>
		/// This forwards the call with no arguments.
		/// </summary>
		public virtual void ShowPrintDialog()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowPrintDialog",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowPrintDialog() ;
		}


		/// <summary>
		/// This inserts at whatever position the control treats as current. The wrapper passes no
		/// position.
		/// </summary>
		public virtual void InsertPageBreak()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("InsertPageBreak",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.InsertPageBreak() ;
		}


		/// <summary>
		/// The four flags go header then footer, bold before italic. Swapping two arguments of the
		/// same type compiles silently, so keep the order.
		/// </summary>
		public virtual void SetPrintHeadersAndFootersStyle(bool bBoldHeader,bool bItalicHeader,bool bBoldFooter,bool bItalicFooter)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPrintHeadersAndFootersStyle",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPrintHeadersAndFootersStyle( bBoldHeader,bItalicHeader,bBoldFooter,bItalicFooter) ;
		}


		/// <summary>
		/// The zoom is a ratio numerator over denominator. For example, 3 and 2 give 150 percent.
		/// </summary>
		public virtual void SetZoomLevel(int nRatioNumerator,int nRatioDenominator)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetZoomLevel",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetZoomLevel( nRatioNumerator,nRatioDenominator) ;
		}


		/// <summary>
		/// This returns the same pair that SetZoomLevel takes, so a saved numerator and denominator
		/// can be restored by passing them back unchanged.
		/// </summary>
		public virtual void GetZoomLevel(ref int nRatioNumerator,ref int nRatioDenominator)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetZoomLevel",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetZoomLevel( ref  nRatioNumerator,ref  nRatioDenominator) ;
		}


		/// <summary>
		/// This and SelectAll forward with no arguments. GetSelection afterwards reports the
		/// resulting range.
		/// </summary>
		public virtual void SelectNone()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectNone",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SelectNone() ;
		}


		public virtual void SelectAll()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectAll",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SelectAll() ;
		}


		/// <summary>
		/// Both folder strings are forwarded unchanged and in this order, open folder first.
		/// </summary>
		public virtual void SetInitialFolders(string sOpenFolder,string sSaveFolder)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetInitialFolders",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetInitialFolders( sOpenFolder,sSaveFolder) ;
		}


		/// <summary>
		/// Unlike LoadAutoTypeFromFile, this has no short overload, so the append flag must always
		/// be given.
		/// </summary>
		public virtual void LoadAutoTypeFromReg(string sAppName,bool bAppendToExisting)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadAutoTypeFromReg",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadAutoTypeFromReg( sAppName,bAppendToExisting) ;
		}


		/// <summary>
		/// Pairs with LoadAutoTypeFromReg. Use the same sAppName in both calls to read back what
		/// was saved.
		/// </summary>
		public virtual void SaveAutoTypeToReg(string sAppName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveAutoTypeToReg",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveAutoTypeToReg( sAppName) ;
		}


		/// <summary>
		/// This forwards with no arguments. Any pairs the dialog changes are visible afterwards
		/// through NumAutoTypePairs.
		/// </summary>
		public virtual void ShowAutoTypeDialog()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowAutoTypeDialog",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowAutoTypeDialog() ;
		}


		/// <summary>
		/// nWhich is not range-checked by the wrapper. Both strings must be assigned before the
		/// call because they are ref parameters.
		/// </summary>
		public virtual void GetAutoTypePair(int nWhich,ref string sKeyCode,ref string sReplaceWith)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetAutoTypePair",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetAutoTypePair( nWhich,ref  sKeyCode,ref  sReplaceWith) ;
		}


		/// <summary>
		/// nWhichPicture is an int forwarded unchecked. Its meaning is defined by the control.
		/// </summary>
		public virtual void AddCustomTBStdPic(string sName,string sTooltip,int nWhichPicture)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddCustomTBStdPic",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AddCustomTBStdPic( sName,sTooltip,nWhichPicture) ;
		}


		/// <summary>
		/// This forwards with no arguments. After it, NumAutoTypePairs reads whatever count the
		/// control then reports.
		/// </summary>
		public virtual void ClearAutoTypePairs()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearAutoTypePairs",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearAutoTypePairs() ;
		}


		/// <summary>
		/// This is a path-based sibling of AddCustomToolbutton. It sends the file name rather than
		/// converting an Image in the wrapper.
		/// </summary>
		public virtual void AddCustomToolbuttonFname(string sName,string sTooltip,string sPictureFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddCustomToolbuttonFname",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AddCustomToolbuttonFname( sName,sTooltip,sPictureFName) ;
		}


		/// <summary>
		/// Both strings are forwarded unchanged. The wrapper does not check for duplicate key
		/// phrases.
		/// </summary>
		public virtual void AddAutoTypePair(string sKeyPhrase,string sReplacement)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddAutoTypePair",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AddAutoTypePair( sKeyPhrase,sReplacement) ;
		}


		/// <summary>
		/// Margins are given in twips, as the name states, in the order left, right, top, bottom.
		/// The getter uses the same order.
		/// </summary>
		public virtual void SetPrintMarginsInTwips(int nLeftMargin,int nRightMargin,int nTopMargin,int nBottomMargin)
		{
			// A twip is 1/1440 inch, so 1440 gives a one-inch margin and 720 gives half an inch.
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPrintMarginsInTwips",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPrintMarginsInTwips( nLeftMargin,nRightMargin,nTopMargin,nBottomMargin) ;
		}


		/// <summary>
		/// The argument order matches GetPrintHeadersAndFooters, so values read there can be passed
		/// back unchanged. Font sizes are in points, as the parameter names state.
		/// </summary>
		public virtual void SetPrintHeadersAndFooters(string sFirstPageHeader,string sFirstPageFooter,string sRemainingPagesHeader,string sRemainingPagesFooter,string sHeaderFontName,int nHeaderFontSizeInPoints,string sFooterFontName,int nFooterFontSizeInPoints)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetPrintHeadersAndFooters",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetPrintHeadersAndFooters( sFirstPageHeader,sFirstPageFooter,sRemainingPagesHeader,sRemainingPagesFooter,sHeaderFontName,nHeaderFontSizeInPoints,sFooterFontName,nFooterFontSizeInPoints) ;
		}


		/// <summary>
		/// This and HideTheCaret are separate calls with no counter in the wrapper. Whether
		/// repeated calls nest is up to the control.
		/// </summary>
		public virtual void ShowTheCaret()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowTheCaret",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowTheCaret() ;
		}


		public virtual void HideTheCaret()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("HideTheCaret",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.HideTheCaret() ;
		}


		/// <summary>
		/// This and MoveCaretToStart forward with no arguments.
		/// </summary>
		public virtual void MoveCaretToEnd()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("MoveCaretToEnd",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.MoveCaretToEnd() ;
		}


		public virtual void MoveCaretToStart()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("MoveCaretToStart",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.MoveCaretToStart() ;
		}


		/// <summary>
		/// Values come back in twips, in the same left, right, top and bottom order as the setter.
		/// For example, 1440 means one inch.
		/// </summary>
		public virtual void GetPrintMarginsInTwips(ref int nLeftMargin,ref int nRightMargin,ref int nTopMargin,ref int nBottomMargin)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetPrintMarginsInTwips",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetPrintMarginsInTwips( ref  nLeftMargin,ref  nRightMargin,ref  nTopMargin,ref  nBottomMargin) ;
		}


		/// <summary>
		/// This forwards with no arguments. Margins chosen in the dialog can be read back with
		/// GetPrintMarginsInTwips.
		/// </summary>
		public virtual void ShowPageSetup()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowPageSetup",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowPageSetup() ;
		}


		/// <summary>
		/// This forwards with no arguments. It does not change Modified in the wrapper.
		/// </summary>
		public virtual void ClearUndoBuffer()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearUndoBuffer",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearUndoBuffer() ;
		}


		public virtual int ReplaceAll(string sWhatToFind,string sChangeTo)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ReplaceAll",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The short overload searches from 0 to Int32.MaxValue with whole-word, match-case and
			// pattern matching all off. It returns whatever count the control reports.
			int result = ocx.ReplaceAll( sWhatToFind,sChangeTo,0,Int32.MaxValue,false,false,false) ;
			return result ;
		}

		/// <summary>
		/// The full overload forwards all seven arguments unchanged. The wrapper does not check
		/// that nStart is less than or equal to nEnd.
		/// </summary>
		public virtual int ReplaceAll(string sWhatToFind,string sChangeTo,int nStart,int nEnd,bool bWholeWord,bool bMatchCase,bool bMatchPattern)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ReplaceAll",AxHost.ActiveXInvokeKind.MethodInvoke);
			int result = ocx.ReplaceAll( sWhatToFind,sChangeTo,nStart,nEnd,bWholeWord,bMatchCase,bMatchPattern) ;
			return result ;
		}


		public virtual bool Find(string sWhatToFind)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("Find",AxHost.ActiveXInvokeKind.MethodInvoke);
			// This uses the same default range and options as ReplaceAll, and also selects the
			// match when one is found (the last argument is true).
			bool result = ocx.Find( sWhatToFind,0,Int32.MaxValue,false,false,false,true) ;
			return result ;
		}

		/// <summary>
		/// The full overload forwards every argument unchanged, including bSelectWhenFound, which
		/// the short overload fixes to true.
		/// </summary>
		public virtual bool Find(string sWhatToFind,int nStart,int nEnd,bool bWholeWord,bool bMatchCase,bool bMatchPattern,bool bSelectWhenFound)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("Find",AxHost.ActiveXInvokeKind.MethodInvoke);
			bool result = ocx.Find( sWhatToFind,nStart,nEnd,bWholeWord,bMatchCase,bMatchPattern,bSelectWhenFound) ;
			return result ;
		}


		public virtual void PrintSelection(int hDC)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintSelection",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The single-argument overload passes true for bCompleteDocument. hDC is passed as a
			// 32-bit int as the control declares it.
			ocx.PrintSelection( hDC,true) ;
		}

		/// <summary>
		/// The full overload takes bCompleteDocument from the caller. The device context is not
		/// created or released by the wrapper.
		/// </summary>
		public virtual void PrintSelection(int hDC,bool bCompleteDocument)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("PrintSelection",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.PrintSelection( hDC,bCompleteDocument) ;
		}


		/// <summary>
		/// This uses the control's enum, passed unchecked.
		/// </summary>
		public virtual void ExpandSelection(MeltaTo.eDocumentUnits eHowMuch)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ExpandSelection",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ExpandSelection( eHowMuch) ;
		}


		/// <summary>
		/// The button name is forwarded as a string. An unknown name is handled, or rejected, by
		/// the control.
		/// </summary>
		public virtual void CallToolButton(string sButtonName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("CallToolButton",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.CallToolButton( sButtonName) ;
		}


		/// <summary>
		/// Control.Refresh is virtual, but this method is declared without override, so it hides
		/// the base method. A call through a Control or AxHost reference runs the base Refresh, not
		/// this one.
		/// </summary>
		public virtual void Refresh()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("Refresh",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.Refresh() ;
		}


		/// <summary>
		/// The file name is forwarded unchanged. The wrapper does not read or write the file
		/// itself.
		/// </summary>
		public virtual void SaveDocument(string sFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveDocument",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveDocument( sFName) ;
		}


		/// <summary>
		/// The file name is forwarded unchanged, like SaveDocument.
		/// </summary>
		public virtual void OpenDocument(string sFName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OpenDocument",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.OpenDocument( sFName) ;
		}


		/// <summary>
		/// This is the target of the AboutBoxDelegate registered in the constructor, so a designer
		/// About command that arrives before creation throws here.
		/// </summary>
		public virtual void ShowAboutBox()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ShowAboutBox",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ShowAboutBox() ;
		}


		/// <summary>
		/// Seven values come back through ref. eBullet comes back as an eSelectionAttribute, while
		/// the setter takes a bool, so the result cannot be passed back to
		/// SetSelectedParagraphAttributes without converting it.
		/// </summary>
		public virtual void GetSelectedParagraphAttributes(ref MeltaTo.eSelectionAttribute eBullet,ref MeltaTo.eAlignmentAttribute eAlignment,ref MeltaTo.eSpacingAttribute eSpacing,ref int nFirstLineIndent,ref int nFollowingLinesIndentOffset,ref int nRightIndent,ref string sTabSettings)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetSelectedParagraphAttributes",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetSelectedParagraphAttributes( ref  eBullet,ref  eAlignment,ref  eSpacing,ref  nFirstLineIndent,ref  nFollowingLinesIndentOffset,ref  nRightIndent,ref  sTabSettings) ;
		}


		/// <summary>
		/// This takes eight arguments, one more than the getter returns, because of bSetIndents.
		/// The caller has to supply that flag; it has no counterpart in the getter's output.
		/// </summary>
		public virtual void SetSelectedParagraphAttributes(bool bBullet,MeltaTo.eAlignmentAttribute eAlignment,MeltaTo.eSpacingAttribute eSpacing,int nFirstLineIndent,int nFollowingLinesIndentOffset,int nRightIndent,bool bSetIndents,string sTabSettings)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetSelectedParagraphAttributes",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetSelectedParagraphAttributes( bBullet,eAlignment,eSpacing,nFirstLineIndent,nFollowingLinesIndentOffset,nRightIndent,bSetIndents,sTabSettings) ;
		}


		/// <summary>
		/// Colours come back as raw unsigned OLE colours, not System.Drawing.Color.
		/// </summary>
		public virtual void GetSelectedFontAttributes(ref MeltaTo.eSelectionAttribute eBold,ref MeltaTo.eSelectionAttribute eItalic,ref MeltaTo.eSelectionAttribute eUnderline,ref MeltaTo.eSelectionAttribute eStrikeThru,ref MeltaTo.eSelectionAttribute eSubscript,ref MeltaTo.eSelectionAttribute eSuperscript,ref MeltaTo.eSelectionAttribute eProtected,ref string sFontName,ref string sFontSize,ref uint colorText,ref uint colorBack)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetSelectedFontAttributes",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetSelectedFontAttributes( ref  eBold,ref  eItalic,ref  eUnderline,ref  eStrikeThru,ref  eSubscript,ref  eSuperscript,ref  eProtected,ref  sFontName,ref  sFontSize,ref  colorText,ref  colorBack) ;
		}


		/// <summary>
		/// Colours are raw unsigned OLE colours. Use ColorTranslator.ToOle to convert from a Color.
		/// </summary>
		public virtual void SetSelectedFontAttributes(bool bBold,bool bItalic,bool bUnderline,bool bStrikeThru,bool bSubscript,bool bSuperscript,bool bProtected,string sFontName,string sFontSize,uint colorText,uint colorBack)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetSelectedFontAttributes",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetSelectedFontAttributes( bBold,bItalic,bUnderline,bStrikeThru,bSubscript,bSuperscript,bProtected,sFontName,sFontSize,colorText,colorBack) ;
		}


		/// <summary>
		/// Both ints must be assigned before the call. Their returned values suit SetSelection for
		/// restoring the range later.
		/// </summary>
		public virtual void GetSelection(ref int nStart,ref int nEnd)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetSelection",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.GetSelection( ref  nStart,ref  nEnd) ;
		}


		/// <summary>
		/// Both ends are forwarded unchecked. This sets the range in one call, where SelStart and
		/// SelLength take two.
		/// </summary>
		public virtual void SetSelection(int nStart,int nEnd)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetSelection",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetSelection( nStart,nEnd) ;
		}


		public virtual void SelectionIntoLink()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectionIntoLink",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The short overload passes bold off, the same value for both the fore and back
			// colour, and bUndoConversion false. Callers who need other colours must use the full
			// overload.
			ocx.SelectionIntoLink(false,2147483647,2147483647,false) ;
		}
		/// <summary>
		/// The full overload sends both colours as raw unsigned OLE values, so a Color must be
		/// converted first, as with SetSelectedFontAttributes.
		/// </summary>
		public virtual void SelectionIntoLink(bool bBold,uint colorFore,uint colorBack,bool bUndoConversion)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SelectionIntoLink",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SelectionIntoLink( bBold,colorFore,colorBack,bUndoConversion) ;
		}


		public virtual MeltaTo.OLEObject OLEObject()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OLEObject",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The parameterless overload asks for index 0.
			MeltaTo.OLEObject result = ocx.OLEObject( 0) ;
			return result ;
		}

		/// <summary>
		/// The index is forwarded unchecked. A value outside the range the control accepts fails
		/// inside the control, not in the wrapper.
		/// </summary>
		public virtual MeltaTo.OLEObject OLEObject(int index)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OLEObject",AxHost.ActiveXInvokeKind.MethodInvoke);
			MeltaTo.OLEObject result = ocx.OLEObject( index) ;
			return result ;
		}


		public virtual void OLEObjectInsert()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OLEObjectInsert",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The five arguments mirror the parameters of the full overload below. They are a
			// character position of 0, an empty ProgID, an empty file name, no activation, and
			// aspect value 1. The order must match the COM signature exactly, because
			// MethodInfo.Invoke binds by position.
			object[]args = new object[5];
			// These values are boxed as int, string, string and bool to match charPos, progID,
			// file and activate.
			args[0] = 0;
			args[1] = "";
			args[2] = "";
			args[3] = false;
			// The cast gives the boxed value the parameter's enum type rather than plain int.
			args[4] = (MeltaTo.eObjectAspect)(1);
			// typeof is taken on the interface, not on ocx.GetType(), so the lookup finds the
			// interface's declared method, not the method of the runtime COM wrapper class.
			System.Type t = typeof(MeltaTo._SpellEditor);
			// Looks up the interface method by name and calls it through reflection rather than
			// directly. If the interface ever exposed more than one OLEObjectInsert, GetMethod
			// would throw AmbiguousMatchException.
			System.Reflection.MethodInfo m = t.GetMethod("OLEObjectInsert");
			// Any exception raised by the control comes back wrapped in a
			// TargetInvocationException, unlike the direct call in the other overload.
			m.Invoke(ocx, args);
		}

		/// <summary>
		/// The full overload calls the interface directly, so exceptions from the control come back
		/// unwrapped.
		/// </summary>
		public virtual void OLEObjectInsert(int charPos,string progID,string file,bool activate,MeltaTo.eObjectAspect initialAspect)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OLEObjectInsert",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.OLEObjectInsert( charPos,progID,file,activate,initialAspect) ;
		}


		/// <summary>
		/// The index is forwarded unchecked. OLEObjectCount is the wrapper's source for the current
		/// count.
		/// </summary>
		public virtual void OLEObjectRemove(int nWhichObject)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("OLEObjectRemove",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.OLEObjectRemove( nWhichObject) ;
		}


		public virtual void AddCustomToolbutton(string sName,string sTooltip,System.Drawing.Image picButtonImage)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddCustomToolbutton",AxHost.ActiveXInvokeKind.MethodInvoke);
			// Converts the managed Image to the OLE picture type the control expects before the
			// call.
			stdole.StdPicture p2 = (stdole.StdPicture)AxHost.GetIPictureFromPicture( picButtonImage) ;
			// p2 is the converted picture. If the conversion returned something that was not a
			// StdPicture, the cast on the line above would have thrown before this call.
			ocx.AddCustomToolbutton( sName,sTooltip,p2) ;
		}


		/// <summary>
		/// The word string is forwarded as a single argument. Any splitting into separate words is
		/// done by the control.
		/// </summary>
		public virtual void AddWordsToCustom(string sNewWords)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("AddWordsToCustom",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AddWordsToCustom( sNewWords) ;
		}


		/// <summary>
		/// This forwards with no arguments. Results reach .NET only through events such as
		/// SpellingError and SpellCheckDone, and only if the sink connected.
		/// </summary>
		public virtual void CheckSpellingNow()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("CheckSpellingNow",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.CheckSpellingNow() ;
		}


		/// <summary>
		/// The string is passed by ref, so the control may return a changed string in sToCheck.
		/// </summary>
		public virtual void CheckString(ref string sToCheck)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("CheckString",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.CheckString( ref  sToCheck) ;
		}


		/// <summary>
		/// The three Clear methods act on different lists in the control and take no arguments. The
		/// wrapper never chains them.
		/// </summary>
		public virtual void ClearBaseDictionary()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearBaseDictionary",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearBaseDictionary() ;
		}


		public virtual void ClearCustomDictionary()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearCustomDictionary",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearCustomDictionary() ;
		}


		/// <summary>
		/// This pairs with IgnoreAll, which adds entries; this method clears them.
		/// </summary>
		public virtual void ClearIgnoreList()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("ClearIgnoreList",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.ClearIgnoreList() ;
		}


		/// <summary>
		/// The string is forwarded unchanged.
		/// </summary>
		public virtual void IgnoreAll(string sToIgnore)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("IgnoreAll",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.IgnoreAll( sToIgnore) ;
		}


		/// <summary>
		/// There is no short overload here, so the append flag is always the caller's choice.
		/// </summary>
		public virtual void LoadCustomDictionary(string sFileName,bool bAppendToExisting)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("LoadCustomDictionary",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.LoadCustomDictionary( sFileName,bAppendToExisting) ;
		}


		/// <summary>
		/// The word string is forwarded unchanged.
		/// </summary>
		public virtual void RemoveWordsFromDictionary(string sWords)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("RemoveWordsFromDictionary",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.RemoveWordsFromDictionary( sWords) ;
		}


		/// <summary>
		/// This asks the control to take focus itself. It is separate from Control.Focus, and any
		/// resulting focus change is reported through GainedFocus only via the control's event.
		/// </summary>
		public virtual void SetFocusToMe()
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SetFocusToMe",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SetFocusToMe() ;
		}


		/// <summary>
		/// The file name is forwarded unchanged. Loading it back uses LoadCustomDictionary.
		/// </summary>
		public virtual void SaveCustomDictionary(string sFileName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("SaveCustomDictionary",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.SaveCustomDictionary( sFileName) ;
		}


		/// <summary>
		/// This is an indexed property exposed as get/set methods, keyed by button name.
		/// </summary>
		public virtual bool get_ToolButtonVisible(string sName)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("get_ToolButtonVisible",AxHost.ActiveXInvokeKind.MethodInvoke);
			// The control's parameterised property appears in C# as the interface's indexer, so
			// ocx[sName] reads the value stored for that button name.
			bool result = ocx[ sName] ;
			return result ;
		}


		/// <summary>
		/// param0 is the new visibility and is assigned through the same indexer the getter reads.
		/// </summary>
		public virtual void set_ToolButtonVisible(string sName,bool param0)
		{
			if(ocx == null)
				throw new AxHost.InvalidActiveXStateException("set_ToolButtonVisible",AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx[ sName] = param0 ;
		}

		/// <summary>
		/// Connects the event multicaster to the control's source interface so its events reach the
		/// Raise methods below. An exception here is swallowed. In that case no cookie is stored
		/// and none of the public events will fire.
		/// </summary>
		protected override void CreateSink() 
		{
			try 
			{
				// The multicaster is built around this wrapper so it can call back into the Raise
				// methods. It is assigned before the connection attempt, so it can exist even when
				// no connection is made.
				eventMulticaster = new AxSpellEditorEventMulticaster(this);
				// typeof(MeltaTo.__SpellEditor) names the event interface to connect to, and ocx
				// is the source. The connection therefore depends on AttachInterfaces having set
				// ocx first, and any failure leaves cookie null.
				cookie = new AxHost.ConnectionPointCookie(ocx ,eventMulticaster, typeof(MeltaTo.__SpellEditor));
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// This is the counterpart to CreateSink. It leaves cookie and eventMulticaster assigned
		/// after disconnecting, so neither field signals that the connection is gone.
		/// </summary>
		protected override void DetachSink()
		{
			try 
			{
				// Disconnects the event connection made in CreateSink. If CreateSink failed,
				// cookie is null and the resulting exception is swallowed, so detaching never
				// throws.
				cookie.Disconnect();
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// Casts the hosted object to the typed interface that every wrapper member calls through.
		/// If the cast or GetOcx fails, the exception is swallowed and ocx stays null. After that,
		/// every member with a null check throws InvalidActiveXStateException instead of reaching
		/// the control.
		/// </summary>
		protected override void AttachInterfaces() 
		{
			try 
			{
				// GetOcx returns the hosted COM object. The explicit cast asks that object for the
				// typed interface, and the cast fails if the control does not provide it.
				ocx =  (MeltaTo._SpellEditor)this.GetOcx();
			}
			catch(Exception) 
			{
			}
		}

		/// <summary>
		/// Each Raise method checks the event for null, so a control event with no subscriber is
		/// dropped silently.
		/// </summary>
		internal void RaiseOnChange(object sender, System.EventArgs e) 
		{
			if(Change != null )
				Change(sender, e);
		}

		/// <summary>
		/// Every subscriber receives the same sender and args, in subscription order. An exception
		/// in one handler stops the later ones and propagates back to the multicaster's call.
		/// </summary>
		internal void RaiseOnClickEvent(object sender, System.EventArgs e)
		{
			if(ClickEvent != null )
				ClickEvent(sender, e);
		}

		internal void RaiseOnDblClick(object sender, System.EventArgs e)
		{
			if(DblClick != null )
				DblClick(sender, e);
		}

		/// <summary>
		/// The args object is shared by all subscribers, so a value one handler sets on it is
		/// visible to the handlers that run after it.
		/// </summary>
		internal void RaiseOnKeyDownEvent(object sender, __SpellEditor_KeyDownEvent e)
		{
			if(KeyDownEvent != null )
				KeyDownEvent(sender, e);
		}

		internal void RaiseOnKeyPressEvent(object sender, __SpellEditor_KeyPressEvent e)
		{
			if(KeyPressEvent != null )
				KeyPressEvent(sender, e);
		}

		internal void RaiseOnKeyUpEvent(object sender, __SpellEditor_KeyUpEvent e)
		{
			if(KeyUpEvent != null )
				KeyUpEvent(sender, e);
		}

		/// <summary>
		/// The mouse Raise methods mirror the key ones. Their args are passed through without
		/// conversion to MouseEventArgs.
		/// </summary>
		internal void RaiseOnMouseDownEvent(object sender, __SpellEditor_MouseDownEvent e)
		{
			if(MouseDownEvent != null )
				MouseDownEvent(sender, e);
		}

		internal void RaiseOnMouseMoveEvent(object sender, __SpellEditor_MouseMoveEvent e)
		{
			if(MouseMoveEvent != null )
				MouseMoveEvent(sender, e);
		}

		internal void RaiseOnMouseUpEvent(object sender, __SpellEditor_MouseUpEvent e)
		{
			if(MouseUpEvent != null )
				MouseUpEvent(sender, e);
		}

		internal void RaiseOnSelChange(object sender, System.EventArgs e)
		{
			if(SelChange != null )
				SelChange(sender, e);
		}

		/// <summary>
		/// Handlers run synchronously inside this call. A slow handler holds up the control's
		/// thread until it returns.
		/// </summary>
		internal void RaiseOnPrinting(object sender, __SpellEditor_PrintingEvent e)
		{
			if(Printing != null )
				Printing(sender, e);
		}

		/// <summary>
		/// This is the only place GainedFocus is invoked, so the event depends entirely on the
		/// control reporting focus through the multicaster.
		/// </summary>
		internal void RaiseOnGainedFocus(object sender, System.EventArgs e)
		{
			if(GainedFocus != null )
				GainedFocus(sender, e);
		}

		internal void RaiseOnLosingFocus(object sender, System.EventArgs e)
		{
			if(LosingFocus != null )
				LosingFocus(sender, e);
		}

		/// <summary>
		/// The args are passed to subscribers unchanged. The wrapper does not copy or read them.
		/// </summary>
		internal void RaiseOnSpellingError(object sender, __SpellEditor_SpellingErrorEvent e)
		{
			if(SpellingError != null )
				SpellingError(sender, e);
		}

		internal void RaiseOnSpellCheckDone(object sender, System.EventArgs e)
		{
			if(SpellCheckDone != null )
				SpellCheckDone(sender, e);
		}

		/// <summary>
		/// The toolbutton name or data in the args comes from the control. This method adds nothing
		/// to it.
		/// </summary>
		internal void RaiseOnToolbuttonClick(object sender, __SpellEditor_ToolbuttonClickEvent e)
		{
			if(ToolbuttonClick != null )
				ToolbuttonClick(sender, e);
		}

		internal void RaiseOnLinkClicked(object sender, __SpellEditor_LinkClickedEvent e)
		{
			if(LinkClicked != null )
				LinkClicked(sender, e);
		}

		internal void RaiseOnFileDropped(object sender, __SpellEditor_FileDroppedEvent e)
		{
			if(FileDropped != null )
				FileDropped(sender, e);
		}

		/// <summary>
		/// Handlers receive the args before the multicaster's call returns, so anything they set on
		/// a shared args object is already in place when control returns to the multicaster.
		/// </summary>
		internal void RaiseOnSavingDocument(object sender, __SpellEditor_SavingDocumentEvent e)
		{
			if(SavingDocument != null )
				SavingDocument(sender, e);
		}

		internal void RaiseOnSavedDocument(object sender, __SpellEditor_SavedDocumentEvent e)
		{
			if(SavedDocument != null )
				SavedDocument(sender, e);
		}

		internal void RaiseOnOpeningDocument(object sender, __SpellEditor_OpeningDocumentEvent e)
		{
			if(OpeningDocument != null )
				OpeningDocument(sender, e);
		}

		internal void RaiseOnOpenedDocument(object sender, __SpellEditor_OpenedDocumentEvent e)
		{
			if(OpenedDocument != null )
				OpenedDocument(sender, e);
		}

		internal void RaiseOnNewDocumentCreated(object sender, System.EventArgs e)
		{
			if(NewDocumentCreated != null )
				NewDocumentCreated(sender, e);
		}

		/// <summary>
		/// Same pattern: a null check, then a synchronous invoke with the shared args.
		/// </summary>
		internal void RaiseOnNewDocumentRequest(object sender, __SpellEditor_NewDocumentRequestEvent e)
		{
			if(NewDocumentRequest != null )
				NewDocumentRequest(sender, e);
		}

		internal void RaiseOnProtectedTextChange(object sender, __SpellEditor_ProtectedTextChangeEvent e)
		{
			if(ProtectedTextChange != null )
				ProtectedTextChange(sender, e);
		}

		internal void RaiseOnSpellCheckCancelled(object sender, System.EventArgs e)
		{
			if(SpellCheckCancelled != null )
				SpellCheckCancelled(sender, e);
		}

		/// <summary>
		/// The three merge Raise methods follow the same pattern. Each fires only its own event,
		/// even though the events relate to one operation.
		/// </summary>
		internal void RaiseOnMerge(object sender, __SpellEditor_MergeEvent e)
		{
			if(Merge != null )
				Merge(sender, e);
		}

		internal void RaiseOnMergeFieldCalc(object sender, __SpellEditor_MergeFieldCalcEvent e)
		{
			if(MergeFieldCalc != null )
				MergeFieldCalc(sender, e);
		}

		internal void RaiseOnMergeFieldCalcForXML(object sender, __SpellEditor_MergeFieldCalcForXMLEvent e)
		{
			if(MergeFieldCalcForXML != null )
				MergeFieldCalcForXML(sender, e);
		}

		/// <summary>
		/// This is the last Raise method. Like the others, it drops the control's event silently
		/// when nothing has subscribed.
		/// </summary>
		internal void RaiseOnPopupMenuEvent(object sender, __SpellEditor_PopupMenuEventEvent e)
		{
			if(PopupMenuEvent != null )
				PopupMenuEvent(sender, e);
		}

	}
}

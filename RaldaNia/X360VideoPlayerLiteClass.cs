/*
 * The player control's other members: the three bool properties and the add_/remove_ methods of its
 * event interface, which the runtime forwards to the COM object as it does the members beside them.
 */
namespace RaldaNia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    public partial class X360VideoPlayerLiteClass
    {
        /// <summary>
        /// Every member here is virtual and extern, so it has no C# body and a subclass may
        /// override it. DispId 1 sits on the property and on both its accessors, and the three must
        /// stay equal. It is the dispatch identifier through which COM calls reach this property,
        /// so it has to match the number the control gives it.
        /// </summary>
        [DispId(1)]
        public virtual extern bool XAspectRatio { [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// XLoop follows the same rule with DispId 2: the property, its getter and its setter share
        /// one number, which differs from those of its two neighbours.
        /// </summary>
        [DispId(2)]
        public virtual extern bool XLoop { [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// XMute uses DispId 3, so the three bool properties take 1, 2 and 3 in turn, one each.
        /// </summary>
        [DispId(3)]
        public virtual extern bool XMute { [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        /// <summary>
        /// The events come as plain add_ and remove_ methods, named the way C# names event
        /// accessors, and they carry no DispId. add_OnFinish takes a delegate of the OnFinish
        /// handler type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler);
        /// <summary>
        /// A handler is detached through the remove_ method of the same event, which takes the same
        /// delegate type as its add_.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_OnFinish(_DX360VideoPlayerLiteEvents_OnFinishEventHandler handler);
        /// <summary>
        /// Each event has its own handler delegate type, so a delegate made for OnFinish can't be
        /// passed to add_OnPlaying.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_OnPlaying(_DX360VideoPlayerLiteEvents_OnPlayingEventHandler handler);
        /// <summary>
        /// The mouse events come in three pairs, for up, move and down, and each pair has its own
        /// handler type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_MouseUp(_DX360VideoPlayerLiteEvents_MouseUpEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_MouseMove(_DX360VideoPlayerLiteEvents_MouseMoveEventHandler handler);
        /// <summary>
        /// The MouseDown pair, like the MouseUp and MouseMove pairs, takes the delegate type named
        /// after its event.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_MouseDown(_DX360VideoPlayerLiteEvents_MouseDownEventHandler handler);
        /// <summary>
        /// DblClick and Click are separate events, each with its own add_/remove_ pair and handler
        /// type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_DblClick(_DX360VideoPlayerLiteEvents_DblClickEventHandler handler);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void add_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler);
        /// <summary>
        /// remove_Click ends the list; every event method here has the same MethodImpl flags as the
        /// properties' accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void remove_Click(_DX360VideoPlayerLiteEvents_ClickEventHandler handler);
    }
}

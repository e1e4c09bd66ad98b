/*
 * Receives the player control's event callbacks through the event interface it implements and
 * forwards each one to the owning AxX360VideoPlayerLite by calling its matching Raise method, with
 * that owner as sender. Parameterless events send a new EventArgs, while mouse events pass button,
 * shift, x and y unchanged into a typed event object.
 */
using System;
using System.Windows.Forms;
namespace AxRaldaNia
{
    public class AxX360VideoPlayerLiteEventMulticaster : RaldaNia._DX360VideoPlayerLiteEvents
    {

        /// <summary>
        /// Set once by the constructor and never reassigned; every handler dereferences it, so it
        /// must not be null.
        /// </summary>
        private AxX360VideoPlayerLite parent;

        public AxX360VideoPlayerLiteEventMulticaster(AxX360VideoPlayerLite parent)
        {
            this.parent = parent;
        }

        public virtual void OnFinish()
        {
            parent.RaiseOnOnFinish(parent, new System.EventArgs());
        }

        public virtual void OnPlaying()
        {
            parent.RaiseOnOnPlaying(parent, new System.EventArgs());
        }

        /// <summary>
        /// The three mouse handlers do no conversion of coordinates or button codes, so subscribers
        /// see the raw values.
        /// </summary>
        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            parent.RaiseOnMouseUpEvent(parent, new _DX360VideoPlayerLiteEvents_MouseUpEvent(button, shift, x, y));
        }

        public virtual void MouseMove(short button, short shift, int x, int y)
        {
            parent.RaiseOnMouseMoveEvent(parent, new _DX360VideoPlayerLiteEvents_MouseMoveEvent(button, shift, x, y));
        }

        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            parent.RaiseOnMouseDownEvent(parent, new _DX360VideoPlayerLiteEvents_MouseDownEvent(button, shift, x, y));
        }

        public virtual void DblClick()
        {
            parent.RaiseOnDblClick(parent, new System.EventArgs());
        }

        public virtual void Click()
        {
            parent.RaiseOnClickEvent(parent, new System.EventArgs());
        }

    }
}

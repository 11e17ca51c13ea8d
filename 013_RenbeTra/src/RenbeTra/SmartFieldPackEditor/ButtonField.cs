/*
 * A field that draws as a push button showing an image, a text label or a plain face, and sizes
 * itself to that content at the editor's full client height. The mouse handlers share two flags,
 * pressed and hovered, and each change invalidates the owner editor so Draw repaints the face in
 * its current state. A press on an enabled pack arms the button and captures the mouse. Moving
 * over the field sets hover and leaving clears it. On release, Clicked is raised only when the
 * press started here and the pointer is still over the field; after that the flags reset and
 * capture is released. Subscribers are added and removed through lock-free compare-exchange loops.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using RenbeTra.SmartFieldPackEditor.Properties;

namespace RenbeTra.SmartFieldPackEditor
{
    public class ButtonField : Field
    {
        #region Properties
        /// <summary>
        /// Resource display name that the parameterless constructor assigns to Name; the other
        /// constructors chain to it, so every instance gets it.
        /// </summary>
        public static readonly string ButtonFieldName = Resources.ButtonField_Name;

        /// <summary>
        /// Defaults to a resource label; the image constructor keeps this default, but an image
        /// takes precedence in both GetSize and Draw.
        /// </summary>
        private string m_strLabel = Resources.ButtonField_Label;

        private Image m_image;
        public Image Image
        {
            get
            {
                return m_image;
            }
            set
            {
                m_image = value;
            }
        }

        #endregion Properties

        #region Constructor

        /// <summary>
        /// Makes the field read-only and actionable; both other constructors run this first.
        /// </summary>
        public ButtonField()
        {
            this.Name = ButtonFieldName;
            ReadOnly = true;
            Actionable = true;
        }

        public ButtonField(string label)
            : this()
        {
			this.m_strLabel = label;
        }

        public ButtonField(Image image)
            : this()
        {
            m_image = image;
        }

        #endregion Constructor

        #region Others

        /// <summary>
        /// The getter always returns false and the setter ignores assignments, so the button can
        /// never become selectable.
        /// </summary>
        public override bool Selectable
        {
            get
            {
                return false;
            }
            set
            {

            }
        }

        /// <summary>
        /// Width depends on the content; height is always the editor's client height. An image gets
        /// its width plus 6, plus 2 more under XP style, so a 16px image under XP gives 24. A null
        /// or empty label gets the vertical scrollbar width. Otherwise the label's measured width
        /// plus 10 is used.
        /// </summary>
        public override System.Drawing.Size GetSize(Graphics graphics)
        {
            if (m_image != null)
            {
                return new System.Drawing.Size(
                    (m_image.Width) + 6 + ((Win32Calls.IsXPStyle()) ? 2 : 0),
                    OwnerFieldPack.OwnerEditor.ClientRectangle.Height
                );
            }
            else if (m_strLabel == null || m_strLabel.Length == 0)
            {
                return new System.Drawing.Size(
                    SystemInformation.VerticalScrollBarWidth,
                    OwnerFieldPack.OwnerEditor.ClientRectangle.Height
                );
            }
            else
            {
                return new Size(GetSize(graphics, m_strLabel).Width + 10, OwnerFieldPack.OwnerEditor.ClientRectangle.Height);
            }
        }

        /// <summary>
        /// Pressed and hover state, read by Draw and set only by the mouse handlers.
        /// </summary>
        private bool m_bButtonDown;
        private bool m_bMouseOverButton;

        public override void Draw(Graphics graphics, System.Drawing.Rectangle rect, bool selected)
        {
            // The rectangle is mirrored for right-to-left before anything is drawn, so the face
            // and its content land on the same side.
            rect = TranformRectIfRTL(rect);

            OwnerFieldPack.OwnerEditor.DrawButton(
                graphics,
                rect,
                m_bButtonDown, m_bMouseOverButton,
                OwnerFieldPack.OwnerEditor.Enabled,
                OwnerFieldPack.Enabled
            );

            if (m_image != null)
            {
                // Centres the image inside a border inset of 4px under XP style and 3px otherwise;
                // a 24px-wide rect with a 16px image under XP gives 4 + (24 - 16 - 8) / 2 = 4.
                int xOffset;
                int yOffset;
                if (Win32Calls.IsXPStyle())
                {
                    xOffset = 4 + (rect.Width - m_image.Width - 8) / 2;
                    yOffset = 4 + (rect.Height - m_image.Height - 8) / 2;
                }
                else
                {
                    xOffset = 3 + (rect.Width - m_image.Width - 6) / 2;
                    yOffset = 3 + (rect.Height - m_image.Height - 6) / 2;
                }
                graphics.DrawImage(
                    m_image,
                    rect.Left + xOffset,
                    rect.Top + yOffset,
                    m_image.Width,
                    m_image.Height);
            }
            else if (m_strLabel != null)
            {
                if (m_strLabel.Length > 0)
                {
                    // Draws the label centred on a single line, using a text colour chosen by
                    // whether the editor and the pack are both enabled, and adds the right-to-left
                    // flag when the editor is RTL.
                    Win32Calls.DrawText(graphics, m_strLabel, ref rect, Font,
                        OwnerFieldPack.OwnerEditor.DrawManager.GetButtonTextColor(
                            OwnerFieldPack.OwnerEditor.Enabled && OwnerFieldPack.Enabled),
                        (int)(TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine) |
                        (OwnerFieldPack.OwnerEditor.IsRightToLeft ? (int)TextFormatFlags.RightToLeft : 0));
                }
            }
        }

        /// <summary>
        /// Only an enabled pack arms the button. Capturing the mouse keeps the release going to the
        /// editor even when it happens outside.
        /// </summary>
        public override void OnMouseDown(MouseEventArgs e)
        {
            if (OwnerFieldPack.Enabled)
            {
                m_bButtonDown = true;
                m_bMouseOverButton = true;
                OwnerFieldPack.OwnerEditor.Invalidate();
                OwnerFieldPack.OwnerEditor.Capture = true;
            }
            base.OnMouseDown(e);
        }

        public override void OnMouseMove(MouseEventArgs e)
        {
            // Repaints only when hover actually changes, not on every move.
            if (!m_bMouseOverButton)
            {
                m_bMouseOverButton = true;
                OwnerFieldPack.OwnerEditor.Invalidate();
            }
            base.OnMouseMove(e);
        }

        public override void OnMouseUp(MouseEventArgs e)
        {
            // A click needs both a press that began on this field and the pointer still over it at
            // release. The flags and capture are reset afterwards in every case.
            if (m_bButtonDown)
            {
                if (m_bMouseOverButton)
                {
                    RunButton();
                }
            }

            m_bButtonDown = false;
            m_bMouseOverButton = false;
            OwnerFieldPack.OwnerEditor.Invalidate();
            OwnerFieldPack.OwnerEditor.Capture = false;

            base.OnMouseUp(e);
        }

        public override void OnMouseLeave(EventArgs e)
        {
            // With hover cleared, a release after leaving the field does not run the click.
            m_bMouseOverButton = false;
            OwnerFieldPack.OwnerEditor.Invalidate();

            base.OnMouseLeave(e);
        }

        /// <summary>
        /// Backing delegate for Clicked; the event accessors only replace it through
        /// compare-exchange.
        /// </summary>
        EventHandler m_clickedHandler = null;
        public event EventHandler Clicked
        {
            add
            {
                // Delegates are immutable, so combining builds a new one. The swap succeeds only
                // if no other thread changed the field since it was read; otherwise the loop
                // retries with the newer value.
                EventHandler currentHandler = m_clickedHandler;
                EventHandler startHandler;
                do
                {
                    startHandler = currentHandler;
                    EventHandler combinedHandler =
                        (EventHandler)Delegate.Combine(startHandler, value);
                    currentHandler = System.Threading.Interlocked.CompareExchange(
                        ref m_clickedHandler, combinedHandler, startHandler);
                } while (currentHandler != startHandler);
            }
            remove
            {
                // Same retry loop as add, removing the handler instead of combining it.
                EventHandler currentHandler = m_clickedHandler;
                EventHandler startHandler;
                do
                {
                    startHandler = currentHandler;
                    EventHandler combinedHandler =
                        (EventHandler)Delegate.Remove(startHandler, value);
                    currentHandler = System.Threading.Interlocked.CompareExchange(
                        ref m_clickedHandler, combinedHandler, startHandler);
                } while (currentHandler != startHandler);
            }
        }

        /// <summary>
        /// Raises Clicked with this field as sender and does nothing when there are no subscribers.
        /// It can also be called directly, without a mouse press.
        /// </summary>
        public void RunButton()
        {
            if (m_clickedHandler != null)
            {
                m_clickedHandler(this, EventArgs.Empty);
            }
        }
        #endregion Others

    }
}

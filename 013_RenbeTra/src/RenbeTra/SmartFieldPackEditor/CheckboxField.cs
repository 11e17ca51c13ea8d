/*
 * A field that stores a boolean in Value and draws it as a check box as wide as the system menu
 * check mark, at the editor's full height. It toggles on a space key press or on a mouse click
 * released over it. Both paths go through Checked, which passes the new value to the owner pack's
 * ComputeAndSetValueFromField instead of writing Value itself, and only does so when the value
 * differs. The mouse handlers track pressed and hover flags the same way the button field does,
 * and invalidate the editor so Draw shows them.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace RenbeTra.SmartFieldPackEditor
{
    public class CheckboxField : Field
    {
        #region Fields
        public static readonly string CheckboxFieldName = "CheckboxField";

        #endregion Fields 

        #region Constructor
        /// <summary>
        /// Value must stay a bool, because Checked casts it directly.
        /// </summary>
        public CheckboxField(bool checkedState)
        {
            Name = CheckboxFieldName;
            Value = checkedState;
        }
        #endregion Constructor

        #region Others

        public override System.Drawing.Size GetSize(Graphics graphics)
        {
            return new Size(
                SystemInformation.MenuCheckSize.Width,
                OwnerFieldPack.OwnerEditor.ClientRectangle.Height
            );
        }

        public bool Checked
        {
            get
            {
                return (bool)Value;
            }
            set
            {
                // An unchanged value is skipped, so the owner pack recomputes only on a real
                // change.
                if ((bool)this.Value != value)
                {
                    this.OwnerFieldPack.ComputeAndSetValueFromField(this, value);
                }
            }
        }

        /// <summary>
        /// Always returns empty text, so the field contributes no characters.
        /// </summary>
        public override string Text
        {
            get
            {
                return "";
            }
        }

        public override void Draw(Graphics graphics, System.Drawing.Rectangle rect, bool selected)
        {
            // Makes a square with side rect.Width and sets Y to half the spare height: for a
            // height of 20 and a width of 13, Y becomes 3 and the height 13.
            rect.Y = (rect.Height - rect.Width) / 2;
            rect.Height = rect.Width;
            rect = TranformRectIfRTL(rect);

            OwnerFieldPack.OwnerEditor.DrawCheckBox(
                this,
                graphics, rect,
                m_bButtonDown, m_bMouseOverButton,
                selected);
        }

        /// <summary>
        /// Only space counts as valid input for this field.
        /// </summary>
        public override bool IsValidChar(char c)
        {
            return c == (char)Keys.Space;
        }

        public override void OnKeyPress(KeyPressEventArgs e, out bool outOfEdition)
        {
            // Flips through Checked, so the owner pack recomputes its value. Editing stays on this
            // field.
            Checked = !Checked;
            outOfEdition = false;
        }

        bool m_bButtonDown;
        bool m_bMouseOverButton;

        /// <summary>
        /// Arms the box and captures the mouse so the release reaches the editor; unlike the
        /// button, this does not check whether the pack is enabled.
        /// </summary>
        public override void OnMouseDown(MouseEventArgs e)
        {
            m_bButtonDown = true;
            m_bMouseOverButton = true;
            OwnerFieldPack.OwnerEditor.Invalidate();
            OwnerFieldPack.OwnerEditor.Capture = true;
            
            base.OnMouseDown(e);
        }

        public override void OnMouseMove(MouseEventArgs e)
        {
            if (!m_bMouseOverButton)
            {
                m_bMouseOverButton = true;
                OwnerFieldPack.OwnerEditor.Invalidate();
            }
            base.OnMouseMove(e);
        }

        public override void OnMouseLeave(EventArgs e)
        {
            m_bMouseOverButton = false;
            OwnerFieldPack.OwnerEditor.Invalidate();
            
            base.OnMouseLeave(e);
        }

        public override void OnMouseUp(MouseEventArgs e)
        {
            // Toggles only if the press began here and the pointer is still over the field; the
            // flags and capture are cleared afterwards in every case.
            if (m_bButtonDown)
            {
                if (m_bMouseOverButton)
                {
                    Checked = !Checked;
                }
            }

            m_bButtonDown = false;
            m_bMouseOverButton = false;
            OwnerFieldPack.OwnerEditor.Invalidate();
            OwnerFieldPack.OwnerEditor.Capture = false;
            
            base.OnMouseUp(e);
        }
        #endregion Others
    }
}

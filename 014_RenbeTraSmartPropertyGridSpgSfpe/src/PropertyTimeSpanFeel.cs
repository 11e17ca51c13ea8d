/*
 * Supplies the in-place editor for a TimeSpan property row. A read-only value gets a text box; an
 * editable one gets a PropInPlaceTimeSpan field editor. ShowControl keeps the current mInPlaceCtrl
 * when it is already of the needed type. Otherwise it creates a hidden control parented to
 * mParentWnd and stores it, then positions it with MoveControl before handing off to the base
 * ShowControl. MoveControl lays out each control type differently: the duration editor fills the
 * value area, and the text box is sized to the font and centred vertically.
 */
using System.Drawing;
using System.Windows.Forms;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.Duration;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    public class PropertyTimeSpanFeel : PropertyFeel
    {
        public PropertyTimeSpanFeel(PropertyGrid grid) : base(grid) { }

        #region Public methods

        public override Control ShowControl(Rectangle valueRect, PropertyEnumerator propEnum)
        {
            // set properties
            if (propEnum.Property.Value.ReadOnly)
            {
                PropInPlaceTextbox c;
                // A control of the other type, left over from a previous row, is replaced, not
                // reused.
                if (mInPlaceCtrl == null || !(mInPlaceCtrl is PropInPlaceTextbox))
                {
                    c = new PropInPlaceTextbox(false);
                    c.Visible = false;
                    c.Parent = mParentWnd;
                    mInPlaceCtrl = c;
                }
                else
                    c = (PropInPlaceTextbox)mInPlaceCtrl;
                // Called for both newly created and reused controls, before the control is bound
                // to propEnum.
                base.NotifyInPlaceControlCreated(propEnum);

                c.OwnerPropertyEnumerator = propEnum;
                c.Font = propEnum.Property.Value.Font;
            }
            else
            {
                PropInPlaceTimeSpan c;
                if (mInPlaceCtrl == null || !(mInPlaceCtrl is PropInPlaceTimeSpan))
                {
                    c = new PropInPlaceTimeSpan();
                    // The vertical offset is 1 pixel when the grid's vertical margin is odd and 0
                    // when it is even.
                    c.Offset = new Size(0, mPropCtrl.PropertyVerticalMargin % 2);
                    c.BorderStyle = BorderStyle.None;

                    c.FixedWidth = false;

                    c.Visible = false;
                    c.Parent = mParentWnd;
                    mInPlaceCtrl = c;
                }
                else
                    c = (PropInPlaceTimeSpan)mInPlaceCtrl;
                base.NotifyInPlaceControlCreated(propEnum);

                c.OwnerPropertyEnumerator = propEnum;

                c.SelectFirstEditableField();

                c.Font = propEnum.Property.Value.Font;
            }

            // show
            MoveControl(valueRect, propEnum);
            // The bounds are already set by MoveControl at this point, so the base shows a control
            // that is in place.
            return base.ShowControl(valueRect, propEnum);
        }

        public override void MoveControl(Rectangle valueRect, PropertyEnumerator propEnum)
        {
            int leftMargin;
            if (mInPlaceCtrl is PropInPlaceTimeSpan)
            {
                // The duration editor is one pixel shorter than the value area and is inset on the
                // left by the grid's global text margin. The rectangle is mirrored for
                // right-to-left layout after the inset is applied.
                valueRect.Height--;

                leftMargin = propEnum.Property.ParentGrid.GlobalTextMargin;
                valueRect.X += leftMargin;
                valueRect.Width -= leftMargin;
                valueRect = mPropCtrl.TransformRectIfRTL(valueRect);

                // Bounds are reassigned, with a repaint, only when they change; child
                // repositioning runs on every move.
                if (mInPlaceCtrl.Bounds != valueRect)
                {
                    mInPlaceCtrl.Invalidate();
                    mInPlaceCtrl.Bounds = valueRect;
                }
                (mInPlaceCtrl as IInPlaceControl).RepositionChildren();
            }
            else
            {
                Graphics g = mParentWnd.CreateGraphics();
                Rectangle r = propEnum.Property.Value.GetStringValueRect(g, valueRect, Point.Empty);
                // An EditboxLeftMargin of -1 means the grid's GlobalTextMargin is used as the left
                // offset instead.
                r.X -= propEnum.Property.Value.EditboxLeftMargin == -1 ? propEnum.Property.ParentGrid.GlobalTextMargin : propEnum.Property.Value.EditboxLeftMargin;
                r.Width = valueRect.Right - r.Left;

                // center editbox vertically
                Rectangle r2 = r;
                r2.Inflate(0, -1);
                Win32Calls.TEXTMETRIC textMetrics = new Win32Calls.TEXTMETRIC();
                Win32Calls.GetTextMetrics(g, mInPlaceCtrl.Font, ref textMetrics);
                g.Dispose();
                // Centres the text box on the font height. For example, r2 of height 18 with
                // tmHeight 14 gives decal 4, Y += 2 and Height 14.
                int decal = r2.Height - textMetrics.tmHeight;
                r2.Y += decal / 2;
                r2.Height -= decal;

                r2 = mPropCtrl.TransformRectIfRTL(r2);
                if (mInPlaceCtrl.Bounds != r2)
                {
                    mInPlaceCtrl.Bounds = r2;
                }
            }
        }
        #endregion
    }
}

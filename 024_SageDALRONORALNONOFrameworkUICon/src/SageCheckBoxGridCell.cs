/*
 * Extends the grid check box cell so that, when the base key handling leaves a key press
 * unhandled, '+' checks the box and '-' unchecks it. Each key passes a space key-up back into the
 * cell, the path the spacebar toggle takes. It does so only when the edited value is a Boolean in
 * the opposite state, so '+' on a checked box changes nothing but is still marked handled.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Drawing.Design;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageCheckBoxGridCell : DataGridViewCheckBoxCell {
		protected override void OnKeyPress(KeyPressEventArgs e, Int32 rowIndex) {
			base.OnKeyPress(e, rowIndex);
			// Spacebar is already handled by the DataGridViewCheckBoxCell
			if (!e.Handled && this.DataGridView != null) {
				if (e.KeyChar == '+' || e.KeyChar == '-') {
					var editingCell = this as IDataGridViewEditingCell;
					if (editingCell != null) {
						switch (e.KeyChar) {
							case '+':
								if (editingCell.EditingCellFormattedValue is Boolean && !(Boolean)editingCell.EditingCellFormattedValue) {
									this.OnKeyUp(new KeyEventArgs(Keys.Space), rowIndex);
								}
								e.Handled = true;
								break;
							case '-':
								if (editingCell.EditingCellFormattedValue is Boolean && (Boolean)editingCell.EditingCellFormattedValue) {
									this.OnKeyUp(new KeyEventArgs(Keys.Space), rowIndex);
								}
								e.Handled = true;
								break;
						}
					}
				}
			}
		}
	}
}

/*
 * Edits a grid layout held as two axes of InfoRangee entries (widthRangeeList and
 * heightRangeeList), a cell matrix listInfoMaille indexed [height][width], and a post matrix
 * listInfoPoteau with one more row than there are height rows. Clicking a "more" picture box
 * inserts a header, then posts, then cells, and derives each new cell from its neighbours;
 * clicking a "less" box runs checks before trimming the same lists. Context-menu handlers act on
 * the shared currentMaille or currentRangee set by the earlier click, change one cell or a whole
 * row, and then call updatePanel. The mode radio buttons switch panels, and the validate button
 * checks the height before saving and closing with OK.
 */
using Belsalix.Metier;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;

namespace Belsalix.Presentation.TaldaNor;

public partial class FM_TaldaNor : Form
{
	/// <summary>
	/// Returns false when any non-null cell in the height row just before or just after index has
	/// isConsole set; at index 0 only row 1 is read, and at the last index only the row before it.
	/// Example: with 3 rows and index 2, only row 1 is scanned.
	/// </summary>
	private bool isExtensionPossibleHeight(int index)
	{
		if (index > 0)
		{
			for (int i = 0; i < widthRangeeList.Count; i++)
			{
				if (listInfoMaille[index - 1][i] != null && listInfoMaille[index - 1][i].isConsole)
				{
					return false;
				}
			}
		}
		if (index < heightRangeeList.Count - 1)
		{
			for (int j = 0; j < widthRangeeList.Count; j++)
			{
				if (listInfoMaille[index + 1][j] != null && listInfoMaille[index + 1][j].isConsole)
				{
					return false;
				}
			}
		}
		return true;
	}

	/// <summary>
	/// Column counterpart of isExtensionPossibleHeight: it scans columns index-1 and index+1 across
	/// every height row, and any isConsole cell there blocks the extension. Cells are read without
	/// a null check.
	/// </summary>
	private bool isExtensionPossibleWidth(int index)
	{
		if (index > 0)
		{
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				if (listInfoMaille[i][index - 1].isConsole)
				{
					return false;
				}
			}
		}
		if (index < widthRangeeList.Count - 1)
		{
			for (int j = 0; j < heightRangeeList.Count; j++)
			{
				if (listInfoMaille[j][index + 1].isConsole)
				{
					return false;
				}
			}
		}
		return true;
	}

	private void addWidthControls(int value)
	{
		// Passing the current count as the index appends the new column after the last one.
		addWidthControls(widthRangeeList.Count, value);
	}

	/// <summary>
	/// Keeps one more "more" button than there are columns. The first column gets two buttons, and
	/// each later column adds one, so n columns have n+1 buttons.
	/// </summary>
	private void addWidthControls(int index, int value)
	{
		insertWidthLabelMaille(index, value);
		insertWidthPbMore(widthPbMore.Count);
		if (widthRangeeList.Count == 1)
		{
			insertWidthPbMore(widthPbMore.Count);
		}
	}

	/// <summary>
	/// Needs the width entry at pos to be inserted already, because each new cell pairs
	/// widthRangeeList[pos] with one height row. Each cell row then grows by one at pos. The catch
	/// only rethrows.
	/// </summary>
	private void insertWidthControlMaille(int pos)
	{
		try
		{
			int count = heightRangeeList.Count;
			for (int i = 0; i < count; i++)
			{
				InfoRangee rWidth = widthRangeeList[pos];
				InfoRangee rHeight = heightRangeeList[i];
				InfoMaille iMaille = new InfoMaille(rWidth, rHeight, uneStructure);
				listInfoMaille[i].Insert(pos, iMaille);
			}
		}
		catch (Exception)
		{
			throw;
		}
	}

	/// <summary>
	/// The post-row count is heightRangeeList.Count + 1 when there is at least one height row, and
	/// 0 otherwise. Example: 3 height rows give 4 post rows, and each gets a new InfoPoteau at pos.
	/// </summary>
	private void insertWidthControlPoteau(int pos)
	{
		try
		{
			int hCount = heightRangeeList.Count;
			if (hCount > 0)
			{
				hCount++;
			}
			for (int i = 0; i < hCount; i++)
			{
				InfoPoteau iPoteau = new InfoPoteau();
				listInfoPoteau[i].Insert(pos, iPoteau);
			}
		}
		catch (Exception)
		{
			throw;
		}
	}

	/// <summary>
	/// The label and its nested "less" picture box both belong to the new InfoRangee. Left and
	/// right clicks on the label open the dimension menu, and the "less" box later finds its column
	/// from this entry.
	/// </summary>
	private void insertWidthLabelMaille(int index, int value)
	{
		InfoRangee infoRangee = new InfoRangee(value, isConsole: false);
		Control label = infoRangee.createLabelRangee();
		label.Click += labelMailleWidth_Click;
		widthRangeeList.Insert(index, infoRangee);
		panelStruct.Controls.Add(label);
		Control control = iStructureTec.createPictureBoxLess(infoRangee);
		control.Click += bt_lessPanelWidth_Click;
		label.Controls.Add(control);
		if (index > 0 && index < widthRangeeList.Count - 1)
		{
			_ = widthRangeeList[index - 1];
			_ = widthRangeeList[index + 1];
		}
	}

	private void insertWidthPbMore(int index)
	{
		// A button's position in widthPbMore is what bt_morePanelWidth_Click uses as the insertion
		// index, so insertion order here matters.
		Control control = iStructureTec.createPictureBoxMore();
		control.Click += bt_morePanelWidth_Click;
		widthPbMore.Insert(index, control);
		panelStruct.Controls.Add(control);
	}

	/// <summary>
	/// The isLiaison check runs first, so its message wins when a column fails both checks; removal
	/// happens only when both pass.
	/// </summary>
	private void verifiedRmWidthControls(int index)
	{
		if (isAttLiaisonWidth(index))
		{
			showMsgIsLiaison();
		}
		else if (isConsoleWidth(index))
		{
			showMsgIsConsole();
		}
		else
		{
			rmWidthControls(index);
		}
	}

	/// <summary>
	/// For each isTec or isExtension cell in the column, this compares entries 3 and 7 of tMaille.
	/// It is true when one entry is a liaison and the other is not a struct tec, in either order,
	/// and it stops at the first match.
	/// </summary>
	private bool isAttLiaisonWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			InfoMaille infoMaille = listInfoMaille[i][index];
			if (infoMaille.isTec || infoMaille.isExtension)
			{
				bool ext = InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3]) && InfoMaille.MailleIsLiaison(infoMaille.tMaille[7]);
				bool inter = InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7]) && InfoMaille.MailleIsLiaison(infoMaille.tMaille[3]);
				if (ext || inter)
				{
					result = true;
					break;
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Marks a conflict when an isTec cell has an isLiaison cell in the column directly left or
	/// right, and returns its negation, so true means no conflict. Neighbours beyond the first or
	/// last column count as non-liaison.
	/// </summary>
	private bool isAttNotLiaisonWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			bool isTec = listInfoMaille[i][index].isTec;
			bool prec = index != 0 && listInfoMaille[i][index - 1].isLiaison;
			bool next = index != widthRangeeList.Count - 1 && listInfoMaille[i][index + 1].isLiaison;
			if (isTec && (prec || next))
			{
				result = true;
				break;
			}
		}
		return !result;
	}

	/// <summary>
	/// True as soon as one cell in the column reports isLiaisonPossible.
	/// </summary>
	private bool isLiaisonPossibleWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			if (listInfoMaille[i][index].isLiaisonPossible())
			{
				result = true;
				break;
			}
		}
		return result;
	}

	private void rmWidthControls(int index)
	{
		// The header goes first, then the last "more" button. Any button can go, since clicks look
		// up the sender's position, and dropping one keeps the count at columns plus one.
		InfoRangee infoRangee = widthRangeeList[index];
		infoRangee.rmControlRangee();
		widthRangeeList.Remove(infoRangee);
		Control pbMore = widthPbMore.Last();
		panelStruct.Controls.Remove(pbMore);
		widthPbMore.Remove(pbMore);
		pbMore.Dispose();
		// Every post row is trimmed, including the extra post row that insertWidthControlPoteau
		// fills beyond heightRangeeList.Count.
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			listInfoMaille[i].RemoveAt(index);
			listInfoPoteau[i].RemoveAt(index);
		}
		if (heightRangeeList.Count > 0)
		{
			listInfoPoteau[heightRangeeList.Count].RemoveAt(index);
		}
		updatePanel();
	}

	/// <summary>
	/// True when any cell in the column is isTec; it stops at the first match.
	/// </summary>
	private bool isTecWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			if (listInfoMaille[i][index].isTec)
			{
				result = true;
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// True when any cell in the column has IsCadreTop or IsCadreBottom set.
	/// </summary>
	private bool isCadreTopBottom(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			if (listInfoMaille[i][index].IsCadreTop || listInfoMaille[i][index].IsCadreBottom)
			{
				result = true;
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// True when any cell in the column is isLiaison.
	/// </summary>
	private bool isLiaisonWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			if (listInfoMaille[i][index].isLiaison)
			{
				result = true;
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// Same scan as isAttLiaisonWidth, but it tests for MailleIsConsole instead of MailleIsLiaison.
	/// </summary>
	private bool isConsoleWidth(int index)
	{
		bool result = false;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			InfoMaille infoMaille = listInfoMaille[i][index];
			if (infoMaille.isTec || infoMaille.isExtension)
			{
				// As in isAttLiaisonWidth, either order matches: a bracket on one side and a
				// non-tower cell on the other.
				bool ext = InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[3]) && InfoMaille.MailleIsConsole(infoMaille.tMaille[7]);
				bool inter = InfoMaille.MailleIsNotStructTec(infoMaille.tMaille[7]) && InfoMaille.MailleIsConsole(infoMaille.tMaille[3]);
				if (ext || inter)
				{
					result = true;
					break;
				}
			}
		}
		return result;
	}

	/// <summary>
	/// The first and last columns always qualify. For an inner column, each neighbouring column
	/// counts as empty only if all its cells are isVide or isMur. XOR demands exactly one empty
	/// side. Example: left all isVide and right with a tower gives true; both sides empty, or
	/// neither, gives false.
	/// </summary>
	private bool isConsolePossibleWidth(int index)
	{
		if (index == 0 || index == widthRangeeList.Count - 1)
		{
			return true;
		}
		bool vide1 = true;
		bool vide2 = true;
		for (int i = 0; i < heightRangeeList.Count; i++)
		{
			if (!listInfoMaille[i][index - 1].isVide && !listInfoMaille[i][index - 1].isMur)
			{
				vide1 = false;
				break;
			}
		}
		for (int j = 0; j < heightRangeeList.Count; j++)
		{
			if (!listInfoMaille[j][index + 1].isVide && !listInfoMaille[j][index + 1].isMur)
			{
				vide2 = false;
				break;
			}
		}
		return vide1 ^ vide2;
	}

	private void bt_morePanelWidth_Click(object sender, EventArgs e)
	{
		// Button k inserts before the current column k; the last button (k = n) appends.
		int index = widthPbMore.IndexOf((Control)sender);
		if (index < 0)
		{
			return;
		}
		// The new column's width comes from cbb_LongueurTec, and its SelectedValue must hold a
		// boxed int.
		int value = (int)cbb_LongueurTec.SelectedValue;
		// The order is required: insertWidthControlMaille reads widthRangeeList[index], so the
		// label entry must be inserted first.
		insertWidthLabelMaille(index, value);
		insertWidthControlPoteau(index);
		insertWidthControlMaille(index);
		// When index > 0 only the left neighbour is checked. The right neighbour decides only at
		// index 0. Example: inserting at 0 before an extension column makes the new column an
		// extension at 35 cm.
		if (index > 0)
		{
			if (widthRangeeList[index - 1].isExtension)
			{
				widthRangeeList[index].isExtension = true;
				widthRangeeList[index].cmDimension = 35;
			}
		}
		else if (index < widthRangeeList.Count - 1 && widthRangeeList[index + 1].isExtension)
		{
			widthRangeeList[index].isExtension = true;
			widthRangeeList[index].cmDimension = 35;
		}
		// Each new cell receives its west and east neighbours, null at the grid edges. It also
		// gets extension and console flags that are true when either its column or its row has
		// them, plus the platelage checkbox state.
		int count = heightRangeeList.Count;
		for (int i = 0; i < count; i++)
		{
			InfoMaille infoMaille = listInfoMaille[i][index];
			InfoMaille tMailleWest = null;
			InfoMaille tMailleEast = null;
			if (index > 0)
			{
				tMailleWest = listInfoMaille[i][index - 1];
			}
			if (index < widthRangeeList.Count - 1)
			{
				tMailleEast = listInfoMaille[i][index + 1];
			}
			infoMaille.paramInsertMaille(tMailleWest, tMailleEast, widthRangeeList[index].isExtension || heightRangeeList[i].isExtension, widthRangeeList[index].isConsole || heightRangeeList[i].isConsole, cb_Platelage.Checked);
		}
		// Appending one button keeps the count at columns plus one.
		insertWidthPbMore(widthPbMore.Count);
		updatePanel();
	}

	private void bt_lessPanelWidth_Click(object sender, EventArgs e)
	{
		// At least one column always remains. The sender's Tag is cast to InfoRangee, which
		// locates the column to remove.
		if (widthRangeeList.Count <= 1)
		{
			return;
		}
		int index = widthRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);
		if (index >= 0)
		{
			verifiedRmWidthControls(index);
		}
	}

	private void labelMailleWidth_Click(object sender, EventArgs e)
	{
		InfoRangee rWidth = (InfoRangee)((Control)sender).Tag;
		// Both mouse buttons open the same menu. The cast assumes the event came from a mouse
		// click.
		if (((MouseEventArgs)e).Button == MouseButtons.Left)
		{
			showContextMenuDimensionWidth(rWidth);
		}
		else if (((MouseEventArgs)e).Button == MouseButtons.Right)
		{
			showContextMenuDimensionWidth(rWidth);
		}
	}

	/// <summary>
	/// Mirror of bt_morePanelWidth_Click for rows. Cells are read as listInfoMaille[index][i], so
	/// the neighbours passed as west and east are rows index-1 and index+1, and isHeight: true is
	/// passed.
	/// </summary>
	private void bt_morePanelHeight_Click(object sender, EventArgs e)
	{
		int index = heightPbMore.IndexOf((Control)sender);
		if (index < 0)
		{
			return;
		}
		// The new row's size comes from cbb_LargeurTec, and its SelectedValue must hold a boxed
		// int.
		int value = (int)cbb_LargeurTec.SelectedValue;
		insertHeightLabelMaille(index, value);
		insertHeightControlPoteau(index);
		insertHeightControlMaille(index);
		if (index > 0)
		{
			if (heightRangeeList[index - 1].isExtension)
			{
				heightRangeeList[index].isExtension = true;
				heightRangeeList[index].cmDimension = 35;
			}
		}
		else if (index < heightRangeeList.Count - 1 && heightRangeeList[index + 1].isExtension)
		{
			heightRangeeList[index].isExtension = true;
			heightRangeeList[index].cmDimension = 35;
		}
		int count = widthRangeeList.Count;
		for (int i = 0; i < count; i++)
		{
			InfoMaille infoMaille = listInfoMaille[index][i];
			InfoMaille tMailleWest = null;
			InfoMaille tMailleEast = null;
			if (index > 0)
			{
				tMailleWest = listInfoMaille[index - 1][i];
			}
			if (index < heightRangeeList.Count - 1)
			{
				tMailleEast = listInfoMaille[index + 1][i];
			}
			infoMaille.paramInsertMaille(tMailleWest, tMailleEast, heightRangeeList[index].isExtension || widthRangeeList[i].isExtension, heightRangeeList[index].isConsole || widthRangeeList[i].isConsole, cb_Platelage.Checked, isHeight: true);
		}
		insertHeightPbMore(heightPbMore.Count);
		updatePanel();
	}

	private void bt_lessPanelHeight_Click(object sender, EventArgs e)
	{
		if (heightRangeeList.Count <= 1)
		{
			return;
		}
		int index = heightRangeeList.IndexOf((InfoRangee)((Control)sender).Tag);
		if (index >= 0)
		{
			verifiedRmHeightControls(index);
		}
	}

	private void labelMailleHeight_Click(object sender, EventArgs e)
	{
		InfoRangee rHeight = (InfoRangee)((Control)sender).Tag;
		if (((MouseEventArgs)e).Button == MouseButtons.Left)
		{
			showContextMenuDimensionHeight(rHeight);
		}
		else if (((MouseEventArgs)e).Button == MouseButtons.Right)
		{
			showContextMenuDimensionHeight(rHeight);
		}
	}

	private void panelStruct_Paint(object sender, PaintEventArgs e)
	{
		try
		{
			Graphics graphics = e.Graphics;
			// Items are drawn in list order, so later entries paint over earlier ones.
			foreach (IGraphControl graphControl in lGraphControl)
			{
				graphControl.draw(graphics);
			}
		}
		catch (Exception)
		{
			throw;
		}
	}

	private void panelStruct_MouseClick(object sender, MouseEventArgs e)
	{
		// Cell editing by mouse happens only in volume mode, and clicks that land on no InfoMaille
		// are ignored.
		if (!rb_ModeVolume.Checked)
		{
			return;
		}
		IGraphControl mailleClick = getMailleClick(e);
		if (!(mailleClick is InfoMaille tMaille))
		{
			return;
		}
		if (e.Button == MouseButtons.Right)
		{
			contextMenuStripMaille.Show(MousePosition.X, MousePosition.Y);
			// Context-menu handlers act on currentMaille, so it must be set here before any menu
			// item is chosen.
			currentMaille = tMaille;
			ajouterPlancherToolStripMenuItem.Visible = cb_Platelage.Checked && (tMaille.isLiaison || tMaille.isExtension);
			toolStripSeparator2.Visible = cb_Platelage.Checked && (tMaille.isLiaison || tMaille.isExtension);
			// The rotation item is hidden for an isLiaison floor when either dimension is 70 cm or
			// less. Example: a 70 × 250 liaison with isPlancher set shows no rotation item.
			if (tMaille.isLiaison && (tMaille.rWidth.cmDimension <= 70 || tMaille.rHeight.cmDimension <= 70) && tMaille.isPlancher)
			{
				rotationPlancherToolStripMenuItem.Visible = false;
			}
			else
			{
				rotationPlancherToolStripMenuItem.Visible = tMaille.isPlancher;
			}
			// This overrides the visibility set just above, so the final state of the floor item
			// and separator comes only from isPlancherPossible.
			if (tMaille.isPlancherPossible())
			{
				ajouterPlancherToolStripMenuItem.Visible = true;
				toolStripSeparator2.Visible = true;
			}
			else
			{
				ajouterPlancherToolStripMenuItem.Visible = false;
				toolStripSeparator2.Visible = false;
			}
			// The same menu item adds or removes the floor depending on isPlancher, and its text
			// is switched to match.
			string texte = maRM.GetString("SupprimerStructureVide");
			if (tMaille.isPlancher)
			{
				texte = maRM.GetString("AjouterStructureVide");
			}
			ajouterPlancherToolStripMenuItem.Text = texte;
		}
		else if (e.Button == MouseButtons.Left && mailleClick is InfoMaille && !tMaille.isMur)
		{
			// A left click toggles between isVide and a tower. isMur cells are skipped here, and
			// the panel is redrawn only when the change reports success.
			if (tMaille.isVide)
			{
				if (tMaille.ajouterTourechaf())
				{
					updatePanel();
				}
			}
			else if (tMaille.ajouterVide())
			{
				updatePanel();
			}
		}
	}

	/// <summary>
	/// A double click toggles between isMur and a tower. The first click of the double click also
	/// raises MouseClick, so the single-click toggle runs before this.
	/// </summary>
	private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e)
	{
		if (!rb_ModeVolume.Checked || e.Button != MouseButtons.Left)
		{
			return;
		}
		IGraphControl mailleClick = getMailleClick(e);
		if (mailleClick is InfoMaille infoMaille)
		{
			if (infoMaille.isMur)
			{
				if (infoMaille.ajouterTourechaf())
				{
					updatePanel();
				}
			}
			else if (infoMaille.ajouterMur())
			{
				updatePanel();
			}
		}
	}

	private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
	{
		InfoMaille iMaille = currentMaille;
		// Unlike most handlers, this one and ajouterPlancherToolStripMenuItem_Click call
		// updatePanel with isLiaison: false.
		iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
		updatePanel(isLiaison: false);
	}

	private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
	{
		InfoMaille iMaille = currentMaille;
		iMaille.isPlancher = !iMaille.isPlancher;
		updatePanel(isLiaison: false);
	}

	private void ajouterVideToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentMaille.ajouterVide())
		{
			updatePanel();
		}
	}

	private void ajouterMurToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentMaille.ajouterMur())
		{
			updatePanel();
		}
	}

	private void ajouterLiaisonToolStripMenuItem_Click(object sender, EventArgs e)
	{
		// Both the possibility and the dimension check must pass. The panel is redrawn even when
		// the request is refused.
		if (currentMaille.isLiaisonPossible() && currentMaille.isLiaisonDimensionPossible())
		{
			currentMaille.addLiaison(cb_Platelage.Checked);
		}
		else
		{
			showMsgLiaisonImpossible();
		}
		updatePanel();
	}

	private void ajouterTourechafToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentMaille.ajouterTourechaf())
		{
			updatePanel();
		}
	}

	/// <summary>
	/// Recomputes isPlancher from isPlancherPossible for every cell of currentRangee, along a
	/// column when currentRangeeIsWidth is set and along a row otherwise.
	/// </summary>
	private void majPlancherConsole()
	{
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			for (int i = 0; i < heightRangeeList.Count; i++)
			{
				listInfoMaille[i][index].isPlancher = listInfoMaille[i][index].isPlancherPossible();
			}
			return;
		}
		int index2 = heightRangeeList.IndexOf(currentRangee);
		for (int j = 0; j < widthRangeeList.Count; j++)
		{
			listInfoMaille[index2][j].isPlancher = listInfoMaille[index2][j].isPlancherPossible();
		}
	}

	private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
	{
		// The chosen dimension travels in the menu item's Tag, which must hold a boxed int. Row
		// kinds marked isConsole then get their floors recomputed.
		int cmDim = (int)((ToolStripMenuItem)sender).Tag;
		currentRangee.cmDimension = cmDim;
		if (currentRangee.isConsole)
		{
			majPlancherConsole();
		}
		updatePanel();
	}

	private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
	{
		// Stop followed by Start restarts the interval, so the typed value is applied only after
		// typing pauses.
		timerUserDim.Stop();
		timerUserDim.Start();
	}

	private void timerUserDim_Tick(object sender, EventArgs e)
	{
		timerUserDim.Stop();
		int result;
		// Non-numeric text is ignored. Values under 35 are replaced by "35" and not applied on
		// this tick. Example: "20" becomes "35" while the row keeps its old dimension.
		if (int.TryParse(contextMenuUserDim.Text, out result))
		{
			if (result < 35)
			{
				contextMenuUserDim.Text = "35";
				return;
			}
			currentRangee.cmDimension = result;
			updatePanel();
		}
	}

	private void ajouterTourechafRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentRangeeIsWidth)
		{
			paramModifTecWidth(currentRangee);
		}
		else
		{
			paramModifTecHeight(currentRangee);
		}
	}

	private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			// A whole-row liaison requires all of these: some cell that allows it, no isTec cell
			// beside an existing liaison, a dimension accepted by isLiaisonDimPossible, and a
			// column that is neither first nor last. Extension and console flags are cleared
			// first.
			if (isLiaisonPossibleWidth(index) && isAttNotLiaisonWidth(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && index > 0 && index < widthRangeeList.Count - 1)
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int i = 0; i < heightRangeeList.Count; i++)
				{
					listInfoMaille[i][index].addLiaison(cb_Platelage.Checked);
				}
			}
			else
			{
				showMsgLiaisonImpossible();
			}
		}
		else
		{
			int index = heightRangeeList.IndexOf(currentRangee);
			if (isLiaisonPossibleHeight(index) && isAttNotLiaisonHeight(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension) && index > 0 && index < heightRangeeList.Count - 1)
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					listInfoMaille[index][j].addLiaison(cb_Platelage.Checked);
				}
			}
			else
			{
				showMsgLiaisonImpossible();
			}
		}
		updatePanel();
	}

	private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			// The row is refused when a tower cell beside it is a liaison. Otherwise every cell's
			// isVide is set directly, without the per-cell ajouterVide check.
			if (!isAttNotLiaisonWidth(index))
			{
				showMsgIsLiaison();
			}
			else
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int i = 0; i < heightRangeeList.Count; i++)
				{
					listInfoMaille[i][index].isVide = true;
				}
			}
		}
		else
		{
			int index2 = heightRangeeList.IndexOf(currentRangee);
			if (!isAttNotLiaisonHeight(index2))
			{
				showMsgIsLiaison();
			}
			else
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					listInfoMaille[index2][j].isVide = true;
				}
			}
		}
		updatePanel();
	}

	private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			// Same gate as the isVide row action, but it sets isMur on every cell of the column.
			if (!isAttNotLiaisonWidth(index))
			{
				showMsgIsLiaison();
			}
			else
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int i = 0; i < heightRangeeList.Count; i++)
				{
					listInfoMaille[i][index].isMur = true;
				}
			}
		}
		else
		{
			int index2 = heightRangeeList.IndexOf(currentRangee);
			if (!isAttNotLiaisonHeight(index2))
			{
				showMsgIsLiaison();
			}
			else
			{
				currentRangee.isExtension = false;
				currentRangee.isConsole = false;
				for (int j = 0; j < widthRangeeList.Count; j++)
				{
					listInfoMaille[index2][j].isMur = true;
				}
			}
		}
		updatePanel();
	}

	private void ajouterExtensionRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		// The diagonal variant is recognised by the menu item's Name, so renaming that item
		// changes the behaviour.
		bool isDiag = ((ToolStripMenuItem)sender).Name == "extensionAvecDiagonaleToolStripMenuItem";
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			// Extension rows are fixed at 35 cm. When isExtensionPossibleWidth refuses, nothing
			// changes and no message is shown.
			if (isExtensionPossibleWidth(index))
			{
				currentRangee.isConsole = false;
				currentRangee.isExtension = true;
				currentRangee.isDiagExtension = isDiag;
				currentRangee.cmDimension = 35;
				paramModifExtWidth(currentRangee, isDiag);
			}
		}
		else
		{
			int index = heightRangeeList.IndexOf(currentRangee);
			if (isExtensionPossibleHeight(index))
			{
				currentRangee.isConsole = false;
				currentRangee.isExtension = true;
				currentRangee.isDiagExtension = isDiag;
				currentRangee.cmDimension = 35;
				paramModifExtHeight(currentRangee, isDiag);
			}
		}
	}

	private void ajouterConsoleRangeeToolStripMenuItem_Click(object sender, EventArgs e)
	{
		int nbConsoles = 0;
		if (currentRangeeIsWidth)
		{
			int index = widthRangeeList.IndexOf(currentRangee);
			if (!isAttNotLiaisonWidth(index))
			{
				showMsgIsLiaison();
			}
			else if (!isConsolePossibleWidth(index))
			{
				showMsgConsoleImpossible();
			}
			else
			{
				// The row is marked as a bracket only when paramModifConsoleWidth reports through
				// nbConsoles that more than zero cells changed; brackets are fixed at 70 cm.
				paramModifConsoleWidth(currentRangee, ref nbConsoles);
				if (nbConsoles > 0)
				{
					currentRangee.isExtension = false;
					currentRangee.isConsole = true;
					currentRangee.cmDimension = 70;
				}
				updatePanel();
			}
		}
		else
		{
			int index = heightRangeeList.IndexOf(currentRangee);
			if (!isAttNotLiaisonHeight(index))
			{
				showMsgIsLiaison();
			}
			else if (!isConsolePossibleHeight(index))
			{
				showMsgConsoleImpossible();
			}
			else
			{
				paramModifConsoleHeight(currentRangee, ref nbConsoles);
				if (nbConsoles > 0)
				{
					currentRangee.isExtension = false;
					currentRangee.isConsole = true;
					currentRangee.cmDimension = 70;
				}
				updatePanel();
			}
		}
		// Runs whatever the outcome above, so floors along currentRangee are recomputed even after
		// a refusal.
		majPlancherConsole();
	}

	private void FM_Volume_Resize(object sender, EventArgs e)
	{
		// Redrawing is deferred to the timer tick, so a burst of resize events does not redraw the
		// panel for every event.
		timerResize.Start();
	}

	private void timerResize_Tick(object sender, EventArgs e)
	{
		timerResize.Stop();
		updatePanel(isLiaison: false);
	}

	private void FM_TaldaNor_FormClosed(object sender, FormClosedEventArgs e)
	{
		// Closing the form also closes the form managed through iHauteur.closeFMVerins.
		iHauteur.closeFMVerins();
	}

	private void rb_ModeVolume_CheckedChanged(object sender, EventArgs e)
	{
		// Each radio button handles its own CheckedChanged, so the button being unchecked and the
		// one being checked each recolour and show or hide their own panel.
		colorMode(rb_ModeVolume);
		panelVolume.Visible = rb_ModeVolume.Checked;
		iHauteur.calculerHauteur();
	}

	private void rb_ModeClavetage_CheckedChanged(object sender, EventArgs e)
	{
		colorMode(rb_ModeClavetage);
		uC_Clavetage.Visible = rb_ModeClavetage.Checked;
		iHauteur.calculerHauteur();
		// Both sizes passed are 1.5; the 6-leg version below passes 3 and 1.5.
		construireStructureAuto(1.5m, 1.5m);
	}

	private void rb_ModeRoulant_CheckedChanged(object sender, EventArgs e)
	{
		colorMode(rb_ModeRoulant);
		uC_Roulant.Visible = rb_ModeRoulant.Checked;
		// Unlike the volume and clavetage handlers, this one does not call calculerHauteur.
		construireStructureAuto(1.5m, 1.5m);
	}

	private void colorMode(RadioButton rb)
	{
		if (rb.Checked)
		{
			// The checked mode is highlighted and every unchecked one is white.
			rb.BackColor = Color.FromArgb(226, 174, 220);
		}
		else
		{
			rb.BackColor = Color.White;
		}
	}

	private void rb_ModeVolume_MouseEnter(object sender, EventArgs e)
	{
		expandMode(rb_ModeVolume, imgVolume);
	}

	private void rb_ModeVolume_MouseLeave(object sender, EventArgs e)
	{
		collapseMode(rb_ModeVolume, maRM.GetString("Volume"));
	}

	private void rb_ModeClavetage_MouseEnter(object sender, EventArgs e)
	{
		expandMode(rb_ModeClavetage, imgClavetage);
	}

	private void rb_ModeClavetage_MouseLeave(object sender, EventArgs e)
	{
		collapseMode(rb_ModeClavetage, maRM.GetString("Clavetage"));
	}

	private void rb_ModeRoulant_MouseEnter(object sender, EventArgs e)
	{
		expandMode(rb_ModeRoulant, imgRoulant);
	}

	private void rb_ModeRoulant_MouseLeave(object sender, EventArgs e)
	{
		collapseMode(rb_ModeRoulant, maRM.GetString("Roulant"));
	}

	/// <summary>
	/// Hovering shows the mode image at 128 px high; leaving restores the resource text at 32 px.
	/// </summary>
	private void expandMode(ButtonBase bt, Image image)
	{
		bt.Image = image;
		bt.Text = null;
		bt.Height = 128;
	}

	private void collapseMode(ButtonBase bt, string nom)
	{
		bt.Image = null;
		bt.Text = nom;
		bt.Height = 32;
	}

	private void bt_Valider_Click(object sender, EventArgs e)
	{
		// The button does nothing unless isVolume is set.
		if (!isVolume)
		{
			return;
		}
		if (!uneStructure.isMiniTour)
		{
			// For a non-mini tower, hauteurFF must lie between hauteurMin and hauteurMax; rolling
			// mode skips this check.
			if (!rb_ModeRoulant.Checked && (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax))
			{
				MessageBox.Show($"La hauteur fond de fourche doit être supérieure à {iHauteur.hauteurMin}m et inférieur à {iHauteur.hauteurMax}m pour {iHauteur.nbNiv} niveau(x) de cadre.", maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				uC_HauteurFF.focusHauteur();
				return;
			}
		}
		else
		{
			// A mini tower accepts 0.47–0.69 m or the rounded min–max range. Example: 0.8 with a
			// rounded minimum of 1.20 is rejected, because it lies above 0.69 and below the
			// minimum.
			if (iHauteur.hauteurFF < 0.47m || (iHauteur.hauteurFF > 0.69m && iHauteur.hauteurFF < Math.Round((decimal)iHauteur.getHauteurMinMiniTour(), 2)) || iHauteur.hauteurFF > Math.Round((decimal)iHauteur.getHauteurMaxMiniTour(), 2))
			{
				MessageBox.Show("La hauteur d'une tour petite hauteur doit être comprise entre 0.47 m et 0.69 m ou entre " + Math.Round(iHauteur.getHauteurMinMiniTour(), 2) + " m et " + Math.Round(iHauteur.getHauteurMaxMiniTour(), 2) + " m", maRM.GetString("ErreurTitreHauteurMinitour"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				uC_HauteurFF.focusHauteur();
				return;
			}
			setMiniTour();
			iHauteur.calculerHauteur();
		}
		// This and the moise/plancher messages only warn; validation continues after them.
		if (iHauteur.hauteurFF > 6m)
		{
			MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		}
		if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
		{
			MessageBox.Show(maRM.GetString("ErreurMoisePlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
		else if (configPlancher.isErreurMoise)
		{
			MessageBox.Show(maRM.GetString("ErreurMoise"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
		else if (configPlancher.isErreurPlancher)
		{
			MessageBox.Show(maRM.GetString("ErreurPlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
		// The previous structure is cleared before EnregistrementStructure runs. The lengths are
		// then reset to 0, and setting DialogResult to OK closes the form when it was shown as a
		// dialog.
		if (uneStructure.structure != null)
		{
			uneStructure.structure.clear();
		}
		EnregistrementStructure();
		uneStructure.LongueurStructure = 0f;
		uneStructure.LargeurStructure = 0f;
		iHauteur.closeFMVerins();
		base.DialogResult = DialogResult.OK;
	}

	private void bt_Annuler_Click(object sender, EventArgs e)
	{
	}

	private void bt_start_Click(object sender, EventArgs e)
	{
		// Called with no arguments, unlike the preset panels below.
		construireStructureAuto();
	}

	private void panelImgAuto4p_Click(object sender, EventArgs e)
	{
		construireStructureAuto(1.5m, 1.5m);
	}

	private void panelImgAuto6p_Click(object sender, EventArgs e)
	{
		construireStructureAuto(3m, 1.5m);
	}
}

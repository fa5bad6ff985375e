using System;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// Provides a method for displaying an input dialogbox to the user.
/// </summary>
public static class InputBoxCSharp
{
    /// <summary>
    /// Displays an input dialogbox to the user.
    /// </summary>
    /// <param name="input">The text entered by the user.</param>
    /// <param name="prompt">The message to display to the user.</param>
    /// <param name="caption">The caption of the input dialogbox.</param>
    /// <returns>The button clicked by the user.</returns>
    public static DialogResult InputBox(ref string input, string prompt, string caption)
    {
        // A null font means the dialog keeps the default form font.
        return InputBox(ref input, prompt, caption, null);
    }

    /// <summary>
    /// Displays an input dialogbox to the user.
    /// </summary>
    /// <param name="input">The text entered by the user.</param>
    /// <param name="prompt">The message to display to the user.</param>
    /// <param name="caption">The caption of the input dialogbox.</param>
    /// <param name="font">The font of the input dialogbox.</param>
    /// <returns>The button clicked by the user.</returns>
    public static DialogResult InputBox(ref string input, string prompt, string caption, Font font)
    {
        Form form = new Form();
        form.TopMost = true;
        form.BackColor = System.Drawing.SystemColors.ActiveCaption;
        form.FormBorderStyle = FormBorderStyle.FixedDialog;
        form.StartPosition = FormStartPosition.CenterParent;

        // This has to happen before any MeasureString call, because all sizes below are measured
        // with form.Font. A null font keeps the form's default.
        if (font != null)
            form.Font = font;

        form.MinimizeBox = false;
        form.MaximizeBox = false;
        form.ShowInTaskbar = false;
        form.StartPosition = FormStartPosition.CenterScreen;
        form.Text = caption;

        Graphics graphics = form.CreateGraphics();
        // The prompt wraps at the primary screen's working-area width, so its measured width never
        // exceeds that.
        Size promptSize = graphics.MeasureString(prompt, form.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize();
        // The input column is at least 200 wide, or as wide as the prompt. For a prompt measuring
        // 120x15 the client size starts at 120+23+200 = 343 by 15*3+10 = 55.
        int buttonMinWidth = Math.Max(200, promptSize.Width);
        int spacing = 23;
        /* Use some arbitrary padding when sizing our form so there's
         * some space around our controls for cosmetics. */
        Size clientSize = new Size(promptSize.Width + spacing + buttonMinWidth, promptSize.Height * 3 + 10);

        Label label = new Label();
        label.Text = prompt;
        label.Size = new Size(promptSize.Width + 5, promptSize.Height);
        form.Controls.Add(label);
        label.Visible = true;

        TextBox textBox = new TextBox();
        textBox.Size = new Size(clientSize.Width - 10 - promptSize.Width - spacing, 23);
        textBox.Text = input;
        form.Controls.Add(textBox);

        Button buttonOk = new Button();
        buttonOk.BackColor = System.Drawing.SystemColors.ActiveCaption;
        buttonOk.ForeColor = System.Drawing.Color.Black;
        buttonOk.UseVisualStyleBackColor = false;
        buttonOk.DialogResult = DialogResult.OK;
        buttonOk.Name = "okButton";
        buttonOk.Text = "&OK";
        // Each button is its text width plus 15 and the prompt height plus 11.
        buttonOk.Size = new Size(graphics.MeasureString(buttonOk.Text, form.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize().Width + 5 + 10, promptSize.Height + 6 + 5);
        form.Controls.Add(buttonOk);

        Button buttonCancel = new Button();
        buttonCancel.BackColor = System.Drawing.SystemColors.ActiveCaption;
        buttonCancel.ForeColor = System.Drawing.Color.Black;
        buttonCancel.UseVisualStyleBackColor = false;
        buttonCancel.DialogResult = DialogResult.Cancel;
        buttonCancel.Name = "cancelButton";
        buttonCancel.Text = "&Annulla";
        buttonCancel.Size = new Size(graphics.MeasureString(buttonCancel.Text, form.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize().Width + 5 + 10, promptSize.Height + 6 + 5);
        form.Controls.Add(buttonCancel);

        form.AcceptButton = buttonOk;
        form.CancelButton = buttonCancel;

        // Both buttons take the wider of the two widths so they match.
        if (buttonCancel.Width > buttonOk.Width)
            buttonOk.Width = buttonCancel.Width;
        else if (buttonCancel.Width < buttonOk.Width)
            buttonCancel.Width = buttonOk.Width;

        // The form grows to fit the wider of the label/textbox row and the button row, each with a
        // 10 margin.
        if (clientSize.Width < label.Width + spacing + textBox.Width + 10)
            clientSize.Width = label.Width + spacing + textBox.Width + 10;

        if (clientSize.Width < buttonCancel.Width + spacing + buttonOk.Width + 10)
            clientSize.Width = buttonCancel.Width + spacing + buttonOk.Width + 10;

        /* Add some space around our controls */
        clientSize.Width += 30;
        clientSize.Height += 20;
        form.ClientSize = clientSize;

        // The textbox is resized against the final client width, so it absorbs all the extra width
        // added above.
        textBox.Size = new Size(clientSize.Width - 10 - promptSize.Width - spacing, 23);
        label.Location = new Point(5, 5);
        textBox.Location = new Point(clientSize.Width - textBox.Width - 5, 5);
        // The label is centred vertically on the textbox when the textbox is taller.
        label.Top = textBox.Top;
        if (textBox.Height > label.Height)
            label.Top += (textBox.Height - label.Height) / 2;

        // OK sits at the bottom right and Annulla at the bottom left, each 5 from the edges.
        buttonOk.Location = new Point(clientSize.Width - buttonOk.Width - 5, clientSize.Height - buttonOk.Height - 5);
        buttonCancel.Location = new Point(5, clientSize.Height - buttonCancel.Height - 5);

        DialogResult result = form.ShowDialog();

        // Only a confirmed dialog overwrites the caller's string. Cancel, Esc or closing the
        // window leaves input exactly as it was passed in.
        if (result == DialogResult.OK)
            input = textBox.Text;

        form.Close();
        form.Dispose();

        return result;
    }
}

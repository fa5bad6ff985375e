using System;
using System.Drawing;
using System.Windows.Forms;

/// <summary>
/// Simple InputBox - C# implementation based on
/// Microsoft.VisualBasic.Interaction.InputBox
/// </summary>
public static class InputBoxCSharp
{

    /// <summary>
    /// show the InputBox
    /// </summary>
    /// <param name="input">
    /// input will be changed to the new user input. if input was given, can be a default value
    /// </param>
    /// <param name="prompt">
    /// prompt show above to the userinput
    /// </param>
    /// <param name="caption">
    /// title the title from the InputBox
    /// </param>
    /// <returns>
    /// Dialogresult
    /// </returns>
    public static DialogResult InputBox(ref String input, string prompt, string caption)
    {
        // Passing null as the font keeps the form's default font.
        return InputBox(ref input, prompt, caption, null);
    }

    /// <summary>
    /// show the InputBox
    /// </summary>
    /// <param name="input">
    /// input will be changed to the new user input. if input was given, can be a default value
    /// </param>
    /// <param name="prompt">
    /// prompt show above to the userinput
    /// </param>
    /// <param name="caption">
    /// title the title from the InputBox
    /// </param>
    /// /// <param name="font">
    /// font the font to be used for the title and the text
    /// </param>

    /// <returns>
    /// Dialogresult
    /// </returns>
    public static DialogResult InputBox(ref String input, string prompt, string caption, Font font)
    {
        //create controls
        Form MyForm = new Form();
        MyForm.TopMost = true;
        MyForm.BackColor = SystemColors.ActiveCaption;
        MyForm.FormBorderStyle = FormBorderStyle.FixedDialog;
        MyForm.StartPosition = FormStartPosition.CenterParent;
        if (font != null)
        {
            MyForm.Font = font;
        }
        MyForm.MinimizeBox = false;
        MyForm.MaximizeBox = false;
        MyForm.ShowInTaskbar = false;
        MyForm.StartPosition = FormStartPosition.CenterScreen;
        MyForm.Text = caption;


        // The same Graphics measures the prompt and both button captions, so all sizes come from
        // the form's font as set above.
        Graphics g = MyForm.CreateGraphics();
        // The width limit makes a long prompt wrap at the primary screen's working-area width
        // instead of growing past the screen.
        Size size = g.MeasureString(prompt, MyForm.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize();

        // The text box is never narrower than 200 px. If the prompt is wider, it matches the
        // prompt's width.
        int textboxsize = Math.Max(200, size.Width);
        int textleft = 23;
        // Example: a prompt measuring 100x15 gives a client size of 100+23+200 = 323 by 15*3+10 =
        // 55 before padding.
        Size ClientSize = new Size(size.Width + textleft + textboxsize, size.Height * 3 + 10);

        Label Prompt = new Label();
        Prompt.Text = prompt;
        Prompt.Size = new Size(size.Width + 20, size.Height);

        MyForm.Controls.Add(Prompt);
        Prompt.Visible = true;


        TextBox Inputfield = new TextBox();
        // This provisional width only feeds the fit checks below. It is recomputed once the final
        // client width is known.
        Inputfield.Size = new Size(ClientSize.Width - 10 - size.Width - textleft, 23);
        Inputfield.Text = input;
        MyForm.Controls.Add(Inputfield);

        Button okButton = new Button();
        okButton.BackColor = SystemColors.ActiveCaption;
        okButton.ForeColor = Color.Black;
        okButton.UseVisualStyleBackColor = false;
        okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
        okButton.Name = "okButton";
        okButton.Text = "&OK";
        // The button width is caption width plus 15, and the height is prompt height plus 11, so
        // buttons scale with the font.
        okButton.Size = new Size(g.MeasureString(okButton.Text, MyForm.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize().Width + 5 + 10, size.Height + 6 + 5);

        MyForm.Controls.Add(okButton);

        Button cancelButton = new Button();
        cancelButton.BackColor = SystemColors.ActiveCaption;
        cancelButton.ForeColor = Color.Black;
        cancelButton.UseVisualStyleBackColor = false;
        cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        cancelButton.Name = "cancelButton";
        cancelButton.Text = "&Annulla";
        cancelButton.Size = new Size(g.MeasureString(cancelButton.Text, MyForm.Font, Screen.PrimaryScreen.WorkingArea.Width).ToSize().Width + 5 + 10, size.Height + 6 + 5);

        MyForm.Controls.Add(cancelButton);

        // sizing the form
        MyForm.AcceptButton = okButton;
        // Enter triggers OK and Esc triggers cancel. Each button's DialogResult closes the dialog
        // with that result.
        MyForm.CancelButton = cancelButton;


        //make the buttons the same size
        if (cancelButton.Width > okButton.Width)
        {
            okButton.Width = cancelButton.Width;
        }
        else if (cancelButton.Width < okButton.Width)
        {
            cancelButton.Width = okButton.Width;
        }

        // The client width grows to fit the label, gap and text box side by side.
        if (ClientSize.Width < Prompt.Width + textleft + Inputfield.Width + 10)
        {
            ClientSize.Width = Prompt.Width + textleft + Inputfield.Width + 10;
        }

        // The client width also has to fit both buttons with the same gap between them.
        if (ClientSize.Width < cancelButton.Width + textleft + okButton.Width + 10)
        {
            ClientSize.Width = cancelButton.Width + textleft + okButton.Width + 10;
        }

        // 30 px of width and 20 px of height are added after both fit checks, so the padding is
        // always present.
        ClientSize.Width = ClientSize.Width + 30;
        ClientSize.Height = ClientSize.Height + 20;

        MyForm.ClientSize = ClientSize;

        //resize textbox
        Inputfield.Size = new Size(ClientSize.Width - 10 - size.Width - textleft, 23);

        //REPOSITION CONTROLE
        Prompt.Location = new Point(5, 5);
        // The text box is right-aligned 5 px from the edge, and its width leaves room for the
        // prompt on the left.
        Inputfield.Location = new Point(ClientSize.Width - Inputfield.Width - 5, 5);
        Prompt.Top = Inputfield.Top;
        // The label shares the text box's top and is moved down by half the height difference, so
        // a short prompt is centred on the box.
        if (Inputfield.Height > Prompt.Height)
            Prompt.Top = Prompt.Top + ((Inputfield.Height - Prompt.Height) / 2);
        // OK sits bottom-right and cancel bottom-left, both 5 px from the edges.
        okButton.Location = new Point(ClientSize.Width - okButton.Width - 5, ClientSize.Height - okButton.Height - 5);
        cancelButton.Location = new Point(5, ClientSize.Height - cancelButton.Height - 5);


        //show form
        DialogResult DR = MyForm.ShowDialog();

        //write variable
        if (DR == System.Windows.Forms.DialogResult.OK)
            input = Inputfield.Text;

        //clean up
        MyForm.Close();
        // The text is read before disposal because the controls go with the form.
        MyForm.Dispose();

        return DR;
    }
}

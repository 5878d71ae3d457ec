/*
 * Tests drive Form1 through its controls and check how it reads and rewrites tokens.js and
 * launches batch scripts. The constructor copies tokens.js from the test output folder into a new
 * temporary folder and makes that folder current, and Dispose undoes all three steps. Each test
 * calls Open before it touches any control, so the box-closing timer is running and any box text
 * lands in shown. Line rereads the file on every call, so each assertion sees what the form has
 * just written.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using G;
using Xunit;

// Each test opens the window as the program's start does, in a fresh working folder that holds the
// shipped tokens.js.
public class Form1Tests : IDisposable
{
    /// <summary>
    /// Folder of the test binaries; tokens.js and the scripts are copied from here.
    /// </summary>
    static readonly string output = AppDomain.CurrentDomain.BaseDirectory;
    readonly string home = Environment.CurrentDirectory;
    readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    Form1 form;
    string shown;

    public Form1Tests()
    {
        Directory.CreateDirectory(folder);
        File.Copy(Path.Combine(output, "tokens.js"), Path.Combine(folder, "tokens.js"));
        // This comes after the copy, so the relative names used by Line, File.Copy and the form
        // resolve inside the temporary folder.
        Environment.CurrentDirectory = folder;
    }

    public void Dispose()
    {
        // The form is still null if a test failed before Open.
        form?.Dispose();
        // Switching back first means later tests never start in the deleted folder.
        Environment.CurrentDirectory = home;
        Directory.Delete(folder, true);
    }

    // A modal box would stop the test: a timer on the window's thread reads the text of any box
    // that opens (Mono keeps it in the box's msgbox_text field) and closes it.
    void Open()
    {
        form = new Form1();
        form.Show();
        var timer = new System.Windows.Forms.Timer { Interval = 100 };
        timer.Tick += (sender, e) =>
        {
            // Any open form other than the window counts as the box.
            var box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
            if (box == null)
                return;
            shown = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
            box.Close();
        };
        timer.Start();
        // Ties the timer's lifetime to the window so it stops ticking after the test.
        form.Disposed += (sender, e) => timer.Dispose();
    }

    /// <summary>
    /// Looks up only the form's direct children by Name; the cast throws if the control has another
    /// type.
    /// </summary>
    T Find<T>(string name) where T : Control => (T)form.Controls[name];

    /// <summary>
    /// The index is zero-based, so Line(5) is the sixth line.
    /// </summary>
    static string Line(int number) => File.ReadAllLines("tokens.js")[number];

    [Fact]
    public void Load_fills_the_controls_from_tokens_js()
    {
        Open();
        Assert.Equal("0x0000000000000000000000000000000000000000", Find<TextBox>("TextBox1").Text);
        Assert.Equal("0.05", Find<TextBox>("amount").Text);
        Assert.True(Find<CheckBox>("CheckBox1").Checked);
        Assert.False(Find<CheckBox>("CheckBox2").Checked);
    }

    [Fact]
    public void Load_checks_a_box_only_for_the_value_1()
    {
        var lines = File.ReadAllLines("tokens.js");
        // Value 2 shows that any value other than 1 leaves the box unchecked.
        lines[7] = "  buy: 0,";
        lines[8] = "  autosell: 2,";
        File.WriteAllLines("tokens.js", lines);
        Open();
        Assert.False(Find<CheckBox>("CheckBox1").Checked);
        Assert.False(Find<CheckBox>("CheckBox2").Checked);
    }

    [Fact]
    public void Contract_rewrites_line_5()
    {
        Open();
        Find<TextBox>("TextBox1").Text = "0xabc";
        Assert.Equal("    \"0xabc\",", Line(5));
    }

    // Auto Buy and Auto Sell: each toggle, off and back, rewrites the flag's line.
    [Theory]
    [InlineData("CheckBox1", 7, "buy")]
    [InlineData("CheckBox2", 8, "autosell")]
    public void Flag_rewrites_its_line(string box, int number, string key)
    {
        Open();
        var flag = Find<CheckBox>(box);
        // Two toggles cover both directions whatever the starting state.
        for (int toggle = 0; toggle < 2; toggle++)
        {
            flag.Checked = !flag.Checked;
            Assert.Equal("  " + key + ": " + (flag.Checked ? "1" : "0") + ",", Line(number));
        }
    }

    [Fact]
    public void Amount_rewrites_lines_2_and_9()
    {
        Open();
        Find<TextBox>("amount").Text = "1.5";
        Assert.Equal("  purchaseAmount: \"1.5\",", Line(2));
        Assert.Equal("  buyAmount: 1.5,", Line(9));
    }

    // START and 100% run their stand-in from the working folder; it appends its line to bot.log.
    [Theory]
    [InlineData("Button1", "sniper.bat", "buy 0.05 of 0x0000000000000000000000000000000000000000")]
    [InlineData("Button2", "sell.bat", "sell 0x0000000000000000000000000000000000000000")]
    public void Button_runs_its_script(string button, string script, string expected)
    {
        File.Copy(Path.Combine(output, script), script);
        Open();
        Find<Button>(button).PerformClick();
        var watch = Stopwatch.StartNew();
        // The script runs as its own process, so the test waits up to 20 seconds for bot.log to
        // appear.
        while (!File.Exists("bot.log") && watch.Elapsed.TotalSeconds < 20)
            Thread.Sleep(100);
        // Null means no box opened while the script was starting.
        Assert.Null(shown);
        Assert.StartsWith(expected, File.ReadAllText("bot.log"));
    }

    [Theory]
    [InlineData("Button1")]
    [InlineData("Button2")]
    public void Button_without_its_script_says_so(string button)
    {
        Open();
        Find<Button>(button).PerformClick();
        // The modal box would block PerformClick, but the timer ticks inside its loop, records the
        // text and closes it before the click returns.
        Assert.Equal("File Does Not Exist", shown);
    }
}

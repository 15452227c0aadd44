/*
 * Fills the demo form's name boxes, clicks OK, and checks that each empty box gets its own error
 * text while a filled box has none.
 */
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace ErrorProviderDemo.Tests
{
public class DemoClientTests
   {
   [Fact]
   public void OKFlagsEachEmptyFieldAndClearsAFilledOne()
      {
      using(DemoClient form = new DemoClient())
         {
         form.Show();
         TextBox first = (TextBox)form.Controls["m_FirstNameTextBox"];
         TextBox last = (TextBox)form.Controls["m_LastNameTextBox"];
         Button ok = (Button)form.Controls["m_OKButton"];
         // An ErrorProvider is a component, not a control, so it cannot be looked up in
         // form.Controls and is read from the private field instead.
         ErrorProvider errors = (ErrorProvider)typeof(DemoClient)
            .GetField("m_ErrorProvider",BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

         // As the window opens: "Dana" and an empty last name.
         ok.PerformClick();
         // GetError returns an empty string when no error is set on that control.
         Assert.Equal("",errors.GetError(first));
         Assert.Equal("Please enter last name",errors.GetError(last));

         first.Text = "";
         last.Text = "Smith";
         // The second click must also clear the last-name error left by the first click.
         ok.PerformClick();
         Assert.Equal("Please enter first name",errors.GetError(first));
         Assert.Equal("",errors.GetError(last));
         }
      }
   }
}

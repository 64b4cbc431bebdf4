namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// A page with a repeated listing: four firms, each with a linked name, an address, a phone
    /// and an e-mail.
    /// </summary>
    static class Listing
    {
        public const string Page = @"<html><head><title>Plumbers</title></head><body>
<h1>Plumbers in Boston</h1>
<table width=""700"">
<tr><td><a href=""http://acme.example/"">Acme Plumbing</a></td><td>12 Main Street, Boston MA 02110</td><td>(617) 555-0100</td><td>info@acme.example</td></tr>
<tr><td><a href=""http://bolt.example/"">Bolt &amp; Sons</a></td><td>40 Elm Street, Boston MA 02111</td><td>(617) 555-0142</td><td>office@bolt.example</td></tr>
<tr><td><a href=""http://pipe.example/"">Pipe Masters</a></td><td>7 Oak Avenue, Boston MA 02112</td><td>(617) 555-0199</td><td>mail@pipe.example</td></tr>
<tr><td><a href=""http://drain.example/"">Drain Experts</a></td><td>3 Pine Road, Boston MA 02113</td><td>(617) 555-0123</td><td>help@drain.example</td></tr>
</table>
<p>Call <b>now</b> for a quote</p>
</body></html>";
    }
}

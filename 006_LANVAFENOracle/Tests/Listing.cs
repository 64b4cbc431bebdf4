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

        /// <summary>
        /// Firms whose rows mix tags: a heading, a paragraph, a span and a link.
        /// </summary>
        public const string MixedTags = @"<html><body><h1>Roofers</h1>
<div><h3>Anchor Roofing</h3><p>12 Pier Rd, Halifax</p><span>(902) 555-0123</span><a href=""mailto:quotes@anchor.example"">mail</a></div>
<div><h3>Bay Shingles</h3><p>4 Cove St, Halifax</p><span>(902) 555-0188</span><a href=""mailto:info@bay.example"">mail</a></div>
<div><h3>Cape Roof Co</h3><p>90 Harbour Dr, Dartmouth</p><span>(902) 555-0111</span><a href=""mailto:cape@cape.example"">mail</a></div>
</body></html>";

        /// <summary>
        /// A table whose rows begin with a TH.
        /// </summary>
        public const string HeadedRows = @"<html><body><table>
<tr><th>Anchor Roofing</th><td>12 Pier Rd, Halifax</td><td>(902) 555-0123</td></tr>
<tr><th>Bay Shingles</th><td>4 Cove St, Halifax</td><td>(902) 555-0188</td></tr>
<tr><th>Cape Roof</th><td>90 Harbour Dr</td><td>(902) 555-0111</td></tr>
</table></body></html>";
    }
}

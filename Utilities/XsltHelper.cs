using System;
using System.IO;
using System.Xml;
using System.Xml.Xsl;

namespace Utilities
{
    /// <summary>
    /// Trasformazioni XSLT su flussi.
    /// </summary>
    public static class XsltHelper
    {
        /// <summary>
        /// Applica il foglio xsltPath al flusso input e restituisce il risultato in un MemoryStream posizionato all'inizio.
        /// Un foglio che non compila dà XslCompilerException.
        /// </summary>
        public static Stream TransformXML(Stream input, string xsltPath, XmlResolver resolver, XsltSettings settings, XsltArgumentList args)
        {
            XslCompiledTransform xslt = new XslCompiledTransform();
            try
            {
                xslt.Load(xsltPath, settings, resolver);
            }
            catch (XsltException e)
            {
                throw new XslCompilerException(String.Format("Il foglio {0} non si compila: {1}", xsltPath, e.Message), e);
            }

            MemoryStream output = new MemoryStream();
            using (XmlReader reader = XmlReader.Create(input, new XmlReaderSettings { XmlResolver = resolver }))
            {
                xslt.Transform(reader, args, output);
            }
            output.Position = 0;
            return output;
        }
    }
}

/*
 * Validates an XML document against an XSD schema loaded once in the constructor, and writes a
 * report of the run as XML to a writer supplied by the caller. Both Validate overloads store the
 * writer and wrap the input in a text reader, then call Validazione, which reads the document node
 * by node through a validating XmlReader. Schema errors do not throw: each reaches
 * ValidationCallBack during a Read call and becomes an Errore element tagged with the CFAzienda,
 * AnnoMeseDenuncia, Matricola and similar values seen so far. The shared m_success flag marks
 * whether any error occurred and whether the Errori wrapper is open.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Schema;

namespace Utilities
{
    /// <summary>
    /// Valida un file confrontandolo con lo schema XSD.
    /// </summary>
    public class Validatore: IDisposable
    {
        #region "Campi".

        private XmlSchemaSet xsc = new XmlSchemaSet();
        private TextReader txtreader;
        private XmlTextWriter txtwriter;
        /// <summary>
        /// Built once per instance and reused by every Validate call, so the schema is read from
        /// disk only in the constructor.
        /// </summary>
        private XmlReaderSettings m_Settings = new System.Xml.XmlReaderSettings();

        /// <summary>
        /// Shared between Validazione and ValidationCallBack: true until the first error of a run,
        /// and while true it also means no Errori element has been opened yet.
        /// </summary>
        private bool m_success = true;

        /// <summary>
        /// Each flag is true only while the reader sits between the start and end tag of the
        /// element with the matching name, so text nodes read in that span are captured into the
        /// matching string below.
        /// </summary>
        private bool swMatricola = false;
        private bool swAnnoMese = false;
        private bool swCFAzienda = false;
        private bool swCFLavoratore = false;
        private bool swCFCollaboratore = false;
        private bool swListaCollaboratori = false;

        /// <summary>
        /// Last values captured from the document; ValidationCallBack copies each non-empty one as
        /// an attribute of every error it writes.
        /// </summary>
        private string Matricola = "";
        private string AnnoMese = "";
        private string CFAzienda = "";
        private string CFLavoratore = "";
        private string CFCollaboratore = "";

        private string ValoreErrato = "";

        private string m_Nomefile;

        #endregion

        #region "Costruttore e distruttore".

        /// <summary>
        /// Costruttore.
        /// </summary>
        /// <param name="XSDName">Percorso dello schema XSD.</param>
        public Validatore(string XSDName)
        {
            try
            {
                // If the XSD path is missing or the schema is invalid, the exception escapes the
                // constructor through the rethrow below.
                m_Settings.Schemas.Add("", XSDName);
                m_Settings.ValidationType = ValidationType.Schema;
                // With a handler registered, schema violations are passed to ValidationCallBack
                // instead of being thrown, so a run can collect many errors; malformed XML still
                // throws from Read.
                m_Settings.ValidationEventHandler += new ValidationEventHandler(ValidationCallBack);
            }
            catch (Exception)
            {
                xsc = null;
                if (txtwriter != null)
                {
                    txtwriter = null;
                }
                GC.SuppressFinalize(this);
                throw;
            }
        }

        #endregion

        /// <summary>
        /// Exceptions, such as a missing file or one that is not well-formed XML, reach the caller,
        /// as from the Stream overload; here the writer is not flushed.
        /// </summary>
        public bool Validate(string filename, ref XmlTextWriter writer)
        {
            // Kept in a field because ValidationCallBack, invoked from inside the reader, writes
            // to it too.
            txtwriter = writer;

            // The StreamReader is closed once the validation ends, so the file is not left open.
            txtreader = new StreamReader(filename);

            m_Nomefile = filename;

            try
            {
                return Validazione();
            }
            finally
            {
                txtreader.Close();
            }
        }

        /// <summary>
        /// Effettua la validazione.
        /// </summary>
        /// <param name="streamfile">Stream da validare.</param>
        /// <param name="writer">Writer del resoconto.</param>
        /// <returns>true se il file e' valido.</returns>
        public bool Validate(Stream streamfile, ref XmlTextWriter writer)
        {
            bool result = false;
            try
            {
                txtwriter = writer;

                // Rewinds so that a stream already read or written by the caller is validated from
                // its start; this needs a seekable stream.
                streamfile.Seek(0, SeekOrigin.Begin);
                txtreader = new StreamReader(streamfile);
                // No file name is known here, so the report's NomeFile element is written empty.
                m_Nomefile = "";

                result = Validazione();
                if (txtwriter != null)
                {
                    txtwriter.Flush();
                }
            }
            catch (Exception)
            {
                throw;
            }
            return result;
        }

        /// <summary>
        /// CallBack degli eventuali errori di validazione.
        /// 
        /// E' possibile registrare la presenza di piu' errori per riga.
        /// </summary>
        public void ValidationCallBack(object sender, ValidationEventArgs args)
        {
            // Only the first error of a run opens the Errori element; Validazione closes it at the
            // end because m_success is then false.
            if (m_success && txtwriter != null)
            {
                txtwriter.WriteStartElement("Errori");
            }

            m_success = false;
            string str;
            int riga = 0;
            int pos = 0;

            str = args.Message;
            riga = args.Exception.LineNumber;
            pos = args.Exception.LinePosition;

            // Keeps the message up to and including the period before the trailing error text; for
            // "Abc. Error xyz" ind_punto is 3 and Substring(0, 4) yields "Abc.".
            int ind_punto = str.IndexOf(". Error");
            if (ind_punto == -1)
                ind_punto = str.IndexOf(".  Error");
            // With neither pattern found the whole message is kept, since Length - 1 plus one is
            // the full length; an empty message gives an empty string.
            if (ind_punto == -1)
                ind_punto = str.Length - 1;

            str = str.Substring(0, ind_punto + 1);

            if (txtwriter != null)
            {
                txtwriter.WriteStartElement("Errore");

                // Context values come from nodes already read, so an error carries the identifiers
                // in effect at the point the reader reached, not necessarily those of the
                // enclosing record.
                if (AnnoMese != "")
                {
                    txtwriter.WriteAttributeString("AnnoMeseDenuncia", AnnoMese);
                }
                if (CFAzienda != "")
                {
                    txtwriter.WriteAttributeString("CFAzienda", CFAzienda);
                }
                if (Matricola != "")
                {
                    txtwriter.WriteAttributeString("Matricola", Matricola);
                }
                if (CFLavoratore != "")
                {
                    txtwriter.WriteAttributeString("CFLavoratore", CFLavoratore);
                }
                if (CFCollaboratore != "")
                {
                    txtwriter.WriteAttributeString("CFCollaboratore", CFCollaboratore);
                }

                txtwriter.WriteAttributeString("riga", riga.ToString());
                txtwriter.WriteAttributeString("pos", pos.ToString());

                txtwriter.WriteString(str);
                txtwriter.WriteEndElement();
            }
        }

        /// <summary>
        /// Esegue la validazione.
        /// </summary>
        /// <returns>true se il file e' valido.</returns>
        private bool Validazione()
        {
            XmlReader reader=null;
            DateTime time;

            string matricola = "";
            int conta_tag = 0;

            try
            {
                // Validation happens lazily as Read advances, which is why the callback fires
                // inside the loop below with the context fields as they stand at that moment.
                reader = XmlReader.Create(txtreader, m_Settings);

                time = DateTime.Now;
                if (txtwriter != null)
                {
                    txtwriter.WriteStartDocument();
                    txtwriter.WriteStartElement("Elaborazione");

                    txtwriter.WriteElementString("NomeFile", m_Nomefile);
                    // Local time, formatted to the second without a zone offset.
                    txtwriter.WriteElementString("Inizio", time.ToString("yyyy-MM-ddTHH:mm:ss"));
                }

                // Reset per run so the Errori element is opened afresh on a reused instance.
                m_success = true;

                while (reader.Read())
                {
                    conta_tag++;
                    if (reader.Name == "")
                    {
                        ValoreErrato = reader.Value;
                    }
                    else
                    {
                        ValoreErrato = "";
                    }

                    // Element cases match both start and end tags, because reader.Name is the
                    // element name for either node; text nodes have an empty name and fall to the
                    // last case.
                    switch (reader.Name)
                    {
                        // Clearing on entry to and exit from a container prevents identifiers of
                        // the previous record from being stamped on errors of the next one; for
                        // example a CFLavoratore read in one DenunciaIndividuale is cleared when
                        // the next DenunciaIndividuale tag is seen.
                        case "Azienda":
                            AnnoMese = "";
                            CFAzienda = "";
                            Matricola = "";
                            CFLavoratore = "";
                            CFCollaboratore = "";
                            break;
                        case "ListaDenunceIndividuali":
                            Matricola = "";
                            CFLavoratore = "";
                            CFCollaboratore = "";
                            break;
                        case "PosContributiva":
                            Matricola = "";
                            CFLavoratore = "";
                            CFCollaboratore = "";
                            break;
                        case "DM10":
                            Matricola = "";
                            break;
                        case "DenunciaIndividuale":
                            CFLavoratore = "";
                            break;
                        case "ListaCollaboratori":
                            Matricola = "";
                            CFLavoratore = "";
                            CFCollaboratore = "";
                            break;
                        case "Collaboratore":
                            CFCollaboratore = "";
                            break;
                        case "CFAzienda":
                            // Toggled on both the start and the end tag, so the flag is true only
                            // between them. A self-closing element has no end tag and leaves it as
                            // it is.
                            if (!reader.IsEmptyElement) swCFAzienda = !swCFAzienda;
                            break;
                        case "AnnoMeseDenuncia":
                            if (!reader.IsEmptyElement) swAnnoMese = !swAnnoMese;
                            break;
                        case "Matricola":
                            if (!reader.IsEmptyElement) swMatricola = !swMatricola;
                            break;
                        case "CFLavoratore":
                            if (!reader.IsEmptyElement) swCFLavoratore = !swCFLavoratore;
                            break;
                        case "CFCollaboratore":
                            if (!reader.IsEmptyElement) swCFCollaboratore = !swCFCollaboratore;
                            break;
                        // A node with an empty name, such as text, is copied into every field
                        // whose flag is currently set; for <Matricola>123</Matricola> the start
                        // tag sets swMatricola, the text stores "123", the end tag clears the
                        // flag.
                        case "":
                            if (swAnnoMese)
                            {
                                AnnoMese = reader.Value;
                            }
                            if (swCFAzienda)
                            {
                                CFAzienda = reader.Value;
                            }
                            if (swMatricola)
                            {
                                Matricola = reader.Value;
                                matricola = reader.Value;
                            }
                            if (swCFLavoratore)
                            {
                                CFLavoratore = reader.Value;
                            }
                            if (swCFCollaboratore)
                            {
                                CFCollaboratore = reader.Value;
                            }
                            break;
                    }

                }

                time = DateTime.Now;
                if (txtwriter != null)
                {
                    // Closes the Errori element opened by the first error before the end time is
                    // written inside Elaborazione.
                    if (!m_success)
                    {
                        txtwriter.WriteEndElement();
                    }
                    txtwriter.WriteElementString("Fine", time.ToString("yyyy-MM-ddTHH:mm:ss"));
                    txtwriter.WriteEndElement();
                    txtwriter.WriteEndDocument();
                }
            }
            catch (Exception)
            {
                // Any exception, such as a well-formedness error, marks the run failed and
                // propagates; the finally block still closes the XmlReader.
                m_success = false;
                throw;
            }
            finally
            {
                if (reader != null)
                {
                    reader.Close();
                }
            }

            // True only if no validation error was reported during the whole read.
            return m_success;
        }

        #region "Metodi IDisposable".
        /// <summary>
        /// Closes the writer and reader last used by Validate; the writer belongs to the caller, so
        /// it must not be used after Dispose.
        /// </summary>
        public void Dispose()
        {
            xsc = null;
            if (txtwriter != null)
            {
                txtwriter.Close();
            }
            if (txtreader != null)
            {
                txtreader.Close();
            }
            System.GC.SuppressFinalize(this);
        }

        #endregion
       
        public void test()
	    { }
    }
}

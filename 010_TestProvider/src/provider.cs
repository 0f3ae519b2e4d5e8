/*
 * Holds a test as named variants, each a list of questions whose text is an RTF document kept in a
 * memory stream, plus a countdown, a ball value and an answer number. The whole object graph is
 * written to disk as a gzip-compressed BinaryFormatter stream and read back through a binder that
 * admits primitives, strings, memory streams, List<> and arrays of admitted types, and types from
 * this assembly. Extract walks every variant and question in order and writes each question's RTF
 * as an HTML file named by its zero-based indices.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using EasyByte;



namespace TestProvider
{
    /// <summary>
    /// BinaryFormatter stores the private fields by name, so renaming or retyping a field here
    /// stops files saved earlier from loading.
    /// </summary>
    [Serializable()]
    public class TestProvider
    {
        private List<Variant> variantList;
        private string name;

        /// <summary>
        /// Both indices are zero-based positions in the lists, so variant 1, question 3 gives
        /// "1_3".
        /// </summary>
        public string GetFileName(int variantNumber, int questionNumber)
        {
            return variantNumber.ToString() + "_" + questionNumber.ToString();
        }

        public TestProvider()
        {
            name = "noname";
            variantList = new List<Variant>();
        }

        public TestProvider(string name):this()
        {
            this.name = name;
        }

        public string Name
        {
            get
            {
                return name;
            }
            set
            {
                name = value;
            }
        }
        public List<Variant> VariantList
        {
            get
            {
                return variantList;
            }
        }

        /// <summary>
        /// Returns null on an empty list instead of throwing, so callers must check before use.
        /// </summary>
        public Variant LastVariant
        {
            get
            {
                if (variantList.Count == 0)
                    return null;
                else
                    return variantList[variantList.Count - 1];
            }
        }

        public void AppendVariant()
        {
            variantList.Add(new Variant());
        }
        public void AppendVariant(string name)
        {
            variantList.Add(new Variant(name));
        }
        /// <summary>
        /// Only the first variant with a matching name is removed. The return right after Remove
        /// matters, because continuing the foreach over the changed list would throw
        /// InvalidOperationException.
        /// </summary>
        public void RemoveVariant(string name)
        {
            if (variantList.Count == 0)
                return;
            foreach (Variant variant in variantList)
            {
                if (variant.Name == name)
                {
                    variantList.Remove(variant);
                    return;
                }
            }
        }

        /// <summary>
        /// An out-of-range index is ignored silently. Variant.RemoveQuestion does not check, and
        /// throws.
        /// </summary>
        public void RemoveVariant(int index)
        {
            if (index < variantList.Count && index >= 0)
                variantList.RemoveAt(index);
        }

        /// <summary>
        /// Closing the gzip stream inside the using block writes out its remaining compressed data
        /// before the file stream is disposed. Without that step the saved file would be cut short.
        /// </summary>
        public void SaveToFile(string fileName)
        {
            using (FileStream output = File.Create(fileName))
            {
                BinaryFormatter aBinaryFormatter = new BinaryFormatter();
                GZipStream aGZipStream = new GZipStream(output, CompressionMode.Compress);
                aBinaryFormatter.Serialize(aGZipStream, this);
                aGZipStream.Close();
            }
        }

        /// <summary>
        /// The binder is consulted for each type named in the stream. Any type it rejects aborts
        /// the load with a SerializationException.
        /// </summary>
        public static TestProvider LoadFromFile(string fileName)
        {
            using (FileStream input = File.Open(fileName, FileMode.Open))
            {
                BinaryFormatter aBinaryFormatter = new BinaryFormatter();
                aBinaryFormatter.Binder = new TestProviderBinder();
                GZipStream aGZipStream = new GZipStream(input, CompressionMode.Decompress);
                return (TestProvider)aBinaryFormatter.Deserialize(aGZipStream);
            }
        }

        /// <summary>
        /// The path is joined by plain concatenation, so it must end with a directory separator:
        /// "out\" with indices 1 and 2 writes "out\1_2.html".
        /// </summary>
        public void Extract(string path)
        {
            // The text box is disposed when the loop ends or throws, which releases its window handle.
            using (RichTextBox buffer = new RichTextBox())
            {
                RTF2HTMLv7 rtf2Html = new RTF2HTMLv7();
                rtf2Html.CleanRTF = "yes";
                rtf2Html.XHTMLOutput = "yes";
                rtf2Html.CleanHTML = "yes";
                rtf2Html.Links = "yes";
                rtf2Html.DoDebug = "no";
                rtf2Html.ConvertImages = "yes";
                rtf2Html.ImageFolder = path;
                rtf2Html.ImageFormat = "png";
                rtf2Html.LicenseKey = "DEMO";

                for (int i = 0; i < variantList.Count; i++)
                {
                    for (int j = 0; j < variantList[i].QuestionList.Count; j++)
                    {
                        // LoadFile reads from the stream's current position. A stream left at its
                        // end by an earlier write or load would otherwise yield no text.
                        variantList[i].QuestionList[j].Text.Position = 0;
                        buffer.LoadFile(variantList[i].QuestionList[j].Text,
                                 RichTextBoxStreamType.RichText);
                        rtf2Html.RTF_Text = buffer.Rtf;
                        rtf2Html.ImageName = GetFileName(i, j);
                        // The same text box is reused. Its content is replaced with the converted
                        // HTML and saved as plain text, so the markup is written to the file
                        // unchanged.
                        buffer.Text = rtf2Html.ConvertRTF();
                        buffer.SaveFile(path + GetFileName(i, j)+".html", RichTextBoxStreamType.PlainText);
                    }
                }

                rtf2Html = null;
            }
        }
    }

    /// <summary>
    /// Checks each type name read during deserialization against a fixed set of kinds instead of
    /// loading whatever the stream names.
    /// </summary>
    internal sealed class TestProviderBinder : SerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            // With throwOnError false, a name that cannot be resolved returns null and is rejected
            // like a type that is not allowed.
            Type type = Type.GetType(typeName + ", " + assemblyName, false);
            if (type == null || !IsAllowed(type))
                throw new SerializationException("Type not allowed: " + typeName);
            return type;
        }

        /// <summary>
        /// Checks recursively. int[] passes through its primitive element, List&lt;Question&gt;
        /// passes because Question is in this assembly, and Dictionary&lt;string,int&gt; fails
        /// because only List&lt;&gt; is accepted as a generic definition.
        /// </summary>
        private static bool IsAllowed(Type type)
        {
            if (type.IsArray)
                return IsAllowed(type.GetElementType());
            if (type.IsGenericType)
            {
                if (type.GetGenericTypeDefinition() != typeof(List<>))
                    return false;
                foreach (Type argument in type.GetGenericArguments())
                {
                    if (!IsAllowed(argument))
                        return false;
                }
                return true;
            }
            return type.IsPrimitive
                || type == typeof(string)
                || type == typeof(MemoryStream)
                || type.Assembly == typeof(TestProviderBinder).Assembly;
        }
    }

    [Serializable()]
    public class Variant
    {
        private List<Question> questionList;
        private string name;


        public Variant()
        {
            questionList = new List<Question>();
            name = string.Empty;
        }
        public Variant(string name):this()
        {
            this.name = name;
        }
        public string Name
        {
            get
            {
                return name;
            }
            set
            {
                name = value;
            }
        }
        public List<Question> QuestionList
        {
            get
            {
                return questionList;
            }
        }
        /// <summary>
        /// The getter returns null when there are no questions, but the setter indexes Count - 1
        /// and so throws on an empty list.
        /// </summary>
        public Question LastQuestion
        {
            get
            {
                if (questionList.Count == 0)
                    return null;
                else
                    return questionList[questionList.Count - 1];
            }
            set
            {
                questionList[questionList.Count - 1] = value;
            }
        }
        public void AppendQuestion()
        {
            questionList.Add(new Question());
        }
        /// <summary>
        /// List.RemoveAt throws ArgumentOutOfRangeException for an index outside the list.
        /// </summary>
        public void RemoveQuestion(int index)
        {
            questionList.RemoveAt(index);
        }
    }

    public class HTMLRTFConverter
    {

        /// <summary>
        /// Uses the converter's default settings, unlike Extract, which sets the output and image
        /// options explicitly.
        /// </summary>
        public static void RTF_to_HTML(string rtf, out string html)
        {
            RTF2HTMLv7 converter = new RTF2HTMLv7();
            converter.RTF_Text = rtf;
            html = converter.ConvertRTF();
        }
    }


    [Serializable()]
    public class Question
    {
        /// <summary>
        /// Initialized here so every question, including one created by AppendQuestion, has a
        /// stream to load into.
        /// </summary>
        private MemoryStream text = new MemoryStream();
        private int countdown = 0;       
        private float ball = 0f;
        private int answer = 0;

        public MemoryStream Text
        {
            get
            {
                return text;
            }
            set
            {
                text = value;
            }
        }
        public int Countdown
        {
            get
            {
                return countdown;
            }
            set
            {
                countdown = value;
            }
        }
        
        public float Ball
        {
            get
            {
                return ball;
            }
            set
            {
                ball = value;
            }
        }
        public int Answer
        {
            get
            {
                return answer;
            }
            set
            {
                answer = value;
            }
        }

        /// <summary>
        /// Builds a new question on each read. The text stream holds the RTF of an empty text box
        /// rather than zero bytes, so it can later be loaded as RichText.
        /// </summary>
        public static Question Empty
        {
            get
            {
                Question question = new Question();
                question.ball = 0;
                question.countdown = 0;
                question.answer = 0;
                using (RichTextBox rtfEdit = new RichTextBox())
                {
                    // Saving leaves the stream positioned at its end. Readers such as Extract
                    // reset Position to zero before loading.
                    rtfEdit.SaveFile(question.text, RichTextBoxStreamType.RichText);
                }
                return question;
            }
        }
    }
}

/* Stand-in for the Windows HitFileProperty.dll: only GetProperty3, which reads a document
   property, summary or user-defined, of an OLE compound file (.doc, .xls) through libgsf. */
#include <gsf/gsf.h>

/* A VARIANT as Mono passes it; the property name is a BSTR, UTF-16 here. */
typedef struct {
    guint16 vt, reserved[3];
    gunichar2 *bstr;
    gpointer record;
} Variant;

void GetProperty3(const char *file, Variant property, char **result)
{
    static const char *streams[] = { "\005SummaryInformation", "\005DocumentSummaryInformation" };
    char *name = g_utf16_to_utf8(property.bstr, -1, NULL, NULL, NULL);
    GsfInput *input = gsf_input_stdio_new(file, NULL), *stream;
    GsfInfile *ole = input ? gsf_infile_msole_new(input, NULL) : NULL;
    GsfDocMetaData *meta = gsf_doc_meta_data_new();
    GsfDocProp *prop;
    GValue text = G_VALUE_INIT;
    int i;

    for (i = 0; ole && i < 2; i++)
        if ((stream = gsf_infile_child_by_name(ole, streams[i]))) {
            gsf_doc_meta_data_read_from_msole(meta, stream);
            g_object_unref(stream);
        }
    prop = gsf_doc_meta_data_lookup(meta, name);
    g_value_init(&text, G_TYPE_STRING);
    if (prop && g_value_transform(gsf_doc_prop_get_val(prop), &text))
        *result = g_value_dup_string(&text);
    g_value_unset(&text);
    g_object_unref(meta);
    if (ole)
        g_object_unref(ole);
    if (input)
        g_object_unref(input);
    g_free(name);
}

// The client script of the message forms: only what their pages call.

// The top window of this frame's application (its own top when it has no parent frame).
function getTopWindow(w) {
    w = w || window;
    try { while (w.parent && w.parent != w && w.parent.document) w = w.parent; } catch (e) { }
    return w;
}

// The window that holds the application's shared objects; a page opened on its own gets plain ones.
function getTopAppWindow() {
    var w = getTopWindow(window);
    if (w.opener && !w.g_common) { try { if (w.opener.g_common) return getTopWindow(w.opener); } catch (e) { } }
    if (!w.g_common) {
        w.g_common = {
            getCurrentTop: function () { return w; },
            cancelWindow: function (win) { if (win.opener || win == win.top) win.close(); else win.history.back(); },
            getResourceToken: function (t) { return (w.g_translations && w.g_translations[t]) || (window.g_translations && window.g_translations[t]) || t; }
        };
        w.g_opt = w.g_opt || {};
    }
    return w;
}

// A dialog of the given window: ShowDialog opens sUrl (or shows the page itself when it has none).
function RadWindow(win, doc) {
    this.win = win || window; this.doc = doc || document;
    this.sUrl = ''; this.sTitle = ''; this.sWidth = this.iWidth = 400; this.sHeight = this.iHeight = 300; this.iTop = 100; this.bAllowMaximise = true;
}
RadWindow.prototype.ShowDialog = function () {
    if (this.sUrl) this.win.open(this.sUrl, '_blank', 'width=' + (this.iWidth || this.sWidth) + ',height=' + (this.iHeight || this.sHeight) + ',top=' + this.iTop + ',resizable=' + (this.bAllowMaximise ? 'yes' : 'no'));
};

// Shows or hides the wait cursor.
function SetWait(on) {
    document.body.style.cursor = on ? 'wait' : '';
}

function ReplaceAmpersand(s) {
    return String(s).replace(/&/g, '%26');
}

// Posts the command object to this page and calls back with [command, message, status, addinfo].
function mestate(command, callback, addinfo) {
    var data = [], xhr = new XMLHttpRequest();
    for (var k in command) if (k != 'Data') data.push(encodeURIComponent(k) + '=' + encodeURIComponent(command[k]));
    if (command.Data) data.push(command.Data);
    if (window.gSecString) data.push('ME_VALIDATIONTOKEN=' + encodeURIComponent(window.gSecString));
    xhr.open('POST', window.location.pathname + window.location.search, true);
    xhr.setRequestHeader('Content-Type', 'application/x-www-form-urlencoded');
    xhr.onreadystatechange = function () {
        if (xhr.readyState != 4) return;
        SetWait(false);
        if (typeof CmdRequestPending != 'undefined') CmdRequestPending = false;
        var response;
        try { response = JSON.parse(xhr.responseText); } catch (e) { response = [command.Command, xhr.responseText, 'ERROR', '']; }
        callback(response, addinfo);
    };
    xhr.send(data.join('&'));
}

// Uploads the chosen file into the draft.
function SubmitAttachment() {
    var file = document.getElementById('FileUploader');
    if (!file || !file.value) return;
    SetWait(true);
    document.getElementById('frmUpload').submit();
}

// Opens the storage dialog the upload page set up.
function ChooseFromStorage() {
    if (window.oAlertDialog) oAlertDialog.ShowDialog();
}

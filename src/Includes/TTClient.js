// Client script of the screens: the plainest form of the framework's client library.
// A toolbar of plain buttons per access right (sets ToolTxt and posts btnToolHidden, or
// btnGHUHidden for G/H/U), a message box that posts the answer through HdnErrMsgvalue and
// btnHdnErrMsg, the task-group properties the object managers send, and navigation.
// Ids are looked up exactly, then without regard to case (pages spell some hidden fields differently).
function FnEl(id) { return document.getElementById(id) || document.querySelector('[id="' + id + '" i]'); }

function FnPost(id) {
    if (typeof __doPostBack == 'function') { __doPostBack(id, ''); return; }
    var el = FnEl(id);
    if (el) el.click();
}

function FnLinkUp(url) { window.location.href = url; }
function fnOnProcessStart() { document.body.style.cursor = 'wait'; }
function fnOnProcessEnd() { document.body.style.cursor = 'default'; }
function FnSessionEnded() { alert('Your session has ended. Please sign in again.'); FnLinkUp('/UI_login.aspx'); }

// Task groups name client-side tasks of a screen; none is defined beyond the OM's control properties.
function FnExecuteTasks(group) { }

function FnTaskGroupsProp(ctl, enable, visible, readonly, rowhide, clearctl) {
    var el = FnEl(ctl);
    if (!el) return;
    if (enable != '') el.disabled = (enable == 'false');
    if (visible != '') el.style.display = (visible == 'false') ? 'none' : '';
    if (readonly != '') el.readOnly = (readonly == 'true');
    if (rowhide == 'true' && el.parentNode && el.parentNode.parentNode) el.parentNode.parentNode.style.display = 'none';
    if (clearctl == 'true') el.value = '';
}

function FnMsgText(errXml) {
    var doc = new DOMParser().parseFromString(errXml, 'text/xml');
    var val = doc.getElementsByTagName('MSGVALUE');
    return (val.length > 0) ? val[0].textContent : doc.documentElement.textContent;
}

// The message box: "yesno" asks, "ok" tells; the answer is posted back to the page.
function FnDispMsg(errXml, a, b, btnType, title, modal, defFocus, defEvent, extra) {
    var text = FnMsgText(errXml) + (extra ? ' ' + extra : '');
    var answer = 'Y';
    if (btnType == 'yesno') answer = confirm(text) ? 'Y' : 'N'; else alert(text);
    var hdn = FnEl('HdnErrMsgvalue');
    if (hdn) hdn.value = answer;
    FnPost('btnHdnErrMsg');
}

// The toolbar: one button per access right of the screen (HdnStrTag).
var objTB = {
    names: { N: 'Add', M: 'Modify', C: 'Confirm', F: 'Draft', G: 'Get Draft', U: 'Unauthorised', V: 'View',
             H: 'History', D: 'Delete', A: 'Authorise', R: 'Reject', L: 'Clear', Z: 'Cancel', P: 'Print', E: 'Execute' },
    Build: function (scrType) {
        var div = FnEl('divToolbar'), rights = FnEl('HdnStrTag');
        if (!div || !rights) return;
        div.innerHTML = '';
        var codes = rights.value.split('');
        for (var i = 0; i < codes.length; i++) {
            if (!this.names[codes[i]]) continue;
            var btn = document.createElement('input');
            btn.type = 'button'; btn.id = 'TB_' + codes[i]; btn.value = this.names[codes[i]];
            btn.onclick = (function (code) { return function () { objTB.Action(code); }; })(codes[i]);
            div.appendChild(btn);
        }
        this.fnChangeTBBtn(scrType);
    },
    Action: function (code) {
        var prev = FnEl('PrevToolTxt'), tool = FnEl('ToolTxt');
        if (prev && tool) prev.value = tool.value;
        tool.value = code;
        FnPost((code == 'G' || code == 'H' || code == 'U') && FnEl('btnGHUHidden') ? 'btnGHUHidden' : 'btnToolHidden');
    },
    // Delete is not offered while a modification waits for authorisation (HDNDynTlBrChange "M#D|Y:...").
    fnChangeTBBtn: function (scrType) {
        var dyn = FnEl('HDNDynTlBrChange'), del = FnEl('TB_D');
        if (dyn && del) del.disabled = (dyn.value.indexOf('D|Y') >= 0);
    }
};

function FnAfterTBaction(scrType) { objTB.Build(scrType); }

// The account look-up of an inward clearing row, shown read-only: <Data><row><brid/><accid/><prid/></row></Data>.
function modalWin(xml) {
    var doc = new DOMParser().parseFromString(xml, 'text/xml');
    function v(tag) { var n = doc.getElementsByTagName(tag); return n.length ? n[0].textContent : ''; }
    alert('Account of the row\nBranch: ' + v('brid') + '\nProduct: ' + v('prid') + '\nAccount: ' + v('accid'));
}

function RedirectToAccountDetails(url) { window.open(url, 'AccountDetails', 'width=600,height=500'); }

window.addEventListener('load', function () { var t = FnEl('HdnScrType'); objTB.Build(t ? t.value : ''); });

// Mono renders a disabled DropDownList with the class aspNetDisabled only: disable it here too.
window.addEventListener('load', function () {
    var lists = document.querySelectorAll('select.aspNetDisabled');
    for (var i = 0; i < lists.length; i++) lists[i].disabled = true;
});

// The grid (Grid.ascx): its XML travels in the hidden field <id>, the rows of its first table show in
// <id>_tbl. Select puts a row into the entry fields named after its columns (a prefix below and the
// column name; a date box is <id>_TEXT); the page's btnAddTo<id> puts them back into the selected row,
// or appends them as a new row. A disabled grid offers neither.
var GrdPrefixes = ['LBL', 'TXT', 'CBO', 'TTD', 'TTN', 'CHK', 'DTXT', 'HDN'];
function FnGrdField(col) {
    for (var i = 0; i < GrdPrefixes.length; i++) {
        var el = FnEl(GrdPrefixes[i] + col) || FnEl(GrdPrefixes[i] + col + '_TEXT');
        if (el && 'value' in el) return el;
    }
    return null;
}
function FnGrdCols(id) { return FnEl(id + '_tbl').getAttribute('data-cols').split(','); }
function FnGrdRows(id) {
    var doc = new DOMParser().parseFromString(FnEl(id).value, 'text/xml'), tbl = FnEl(id + '_tbl').getAttribute('data-table');
    return { doc: doc, rows: [].filter.call(doc.documentElement.childNodes, function (n) { return n.nodeName == tbl; }) };
}
function FnGrdVal(row, col) { var n = row.getElementsByTagName(col)[0]; return n ? n.textContent : ''; }

function FnGrdShow(id) {
    var fld = FnEl(id), tbl = FnEl(id + '_tbl'), cols = FnGrdCols(id);
    tbl.innerHTML = '';
    var tr = tbl.insertRow(-1);
    tr.insertCell(-1);
    cols.forEach(function (c) { tr.insertCell(-1).textContent = c; });
    FnGrdRows(id).rows.forEach(function (row, i) {
        tr = tbl.insertRow(-1);
        if (i === fld.sel) tr.style.background = '#dde8ff';
        var a = tr.insertCell(-1).appendChild(document.createElement('a'));
        if (!fld.disabled) { a.href = '#'; a.textContent = 'Select'; a.onclick = function () { FnGrdSelect(id, i); return false; }; }
        cols.forEach(function (c) { tr.insertCell(-1).textContent = FnGrdVal(row, c); });
    });
}

function FnGrdSelect(id, i) {
    var row = FnGrdRows(id).rows[i];
    FnEl(id).sel = i;
    FnGrdCols(id).forEach(function (c) {
        var el = FnGrdField(c);
        if (el && el.type == 'checkbox') el.checked = (FnGrdVal(row, c) == 'Y'); else if (el) el.value = FnGrdVal(row, c);
    });
    FnGrdShow(id);
}

function FnGrdAdd(id) {
    var fld = FnEl(id), g = FnGrdRows(id), row = g.rows[fld.sel];
    if (!row) row = g.doc.documentElement.appendChild(g.doc.createElement(FnEl(id + '_tbl').getAttribute('data-table')));
    FnGrdCols(id).forEach(function (c) {
        var el = FnGrdField(c), n = row.getElementsByTagName(c)[0];
        if (!el) return;
        if (!n) n = row.appendChild(g.doc.createElement(c));
        n.textContent = (el.type == 'checkbox') ? (el.checked ? 'Y' : 'N') : el.value;
    });
    fld.value = new XMLSerializer().serializeToString(g.doc);
    fld.sel = undefined;
    FnGrdShow(id);
}

window.addEventListener('load', function () {
    [].forEach.call(document.querySelectorAll('table[data-cols]'), function (tbl) {
        var id = tbl.id.replace(/_tbl$/, ''), btn = FnEl('btnAddTo' + id);
        if (!tbl.getAttribute('data-cols')) return;
        FnGrdShow(id);
        if (btn && FnEl(id).disabled) btn.disabled = true; else if (btn) btn.onclick = function () { FnGrdAdd(id); };
    });
});

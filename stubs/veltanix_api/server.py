#!/usr/bin/env python3
"""Stand-in for the product-label REST service (my.veltanix.net / my.veltanix.example), which
cannot be reached here. Serves over HTTPS, from the data file products.json beside this file:

  GET /api/v1/reports/product/search?revisionDateFrom=yyyy-MM-dd&revisionDateTo=yyyy-MM-dd&...
      -> {"products": [{productCode, dateCreated, revisionDate, version, languages: [{lang}]}]}
         for the products whose revisionDate lies in the window
  GET /api/v1/reports/product/label?productCode=...&lang=...&langType=1
      -> {"product": {...}, "warning": {...} or null} for that product and language

Every request must carry "Authorization: Bearer <apiKey of the data file>". A wrong key, or an
unknown product or language, answers an error status with [{"code": ..., "message": ...}].

Usage: server.py --cert CERT --key KEY [--host 127.0.0.1] [--port 443] [--data products.json]
"""
import argparse, json, os, ssl, sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

# Every field of a label that the callers read, with the value it has when the data file leaves
# it out: lists of {title, names} (or {url}, {name}, plain text) and plain text.
LIST_FIELDS = ["Contains", "H_Phrases", "EUH_Phrases", "P_Phrases", "O_Phrases", "PPP_Phrases",
               "Links", "Storage", "Usage", "UsageAgainst", "voc", "MandatoryText", "LabelDescription",
               "LabelInstruction", "LabelAdditionalInformation", "LabelExpirationDate",
               "DetergentsRegulation", "Pictograms", "SignalWords"]
TEXT_FIELDS = ["UFI_Number", "ProductCodeDetail", "ItemName", "UN_NUmber", "IsDgrEnv", "LimitedQuantity",
               "HazardLabel", "PackagingGroup", "TunnelCode", "TransportCategory", "StorageClass"]
SUPPLIER_FIELDS = ["name", "address", "post_code", "city", "phone", "country_code"]


def load(path):
    with open(path, encoding="utf-8") as f:
        return json.load(f)


def search(data, query):
    low = query.get("revisionDateFrom", ["0000-00-00"])[0]
    high = query.get("revisionDateTo", ["9999-99-99"])[0]
    found = []
    for p in data["products"]:
        if low <= p["revisionDate"] <= high:  # yyyy-MM-dd text sorts as the date does
            found.append({"productCode": p["productCode"], "dateCreated": p["dateCreated"],
                          "revisionDate": p["revisionDate"], "version": p["version"],
                          "languages": [{"lang": lang} for lang in p.get("labels", {})]})
    return 200, {"products": found}


def label(data, query):
    code = query.get("productCode", [""])[0]
    lang = query.get("lang", [""])[0]
    product = next((p for p in data["products"] if p["productCode"] == code), None)
    if product is None:
        return 404, [{"code": "PRODUCT_NOT_FOUND", "message": f"Product {code} not found"}]
    if lang not in product.get("labels", {}):
        return 404, [{"code": "LANGUAGE_NOT_FOUND", "message": f"Product {code} has no label in language {lang}"}]
    body = dict(product.get("common", {}))
    body.update(product["labels"][lang])
    body["ProductCode"] = code
    for field in LIST_FIELDS:
        body.setdefault(field, [])
    for field in TEXT_FIELDS:
        body.setdefault(field, "")
    supplier = body.setdefault("Supplier", {})
    if supplier is not None:  # a Supplier that the data file sets to null stays null
        for field in SUPPLIER_FIELDS:
            supplier.setdefault(field, "")
        supplier.setdefault("titles", [])
    return 200, {"product": body, "warning": product.get("warning")}


class Handler(BaseHTTPRequestHandler):
    routes = {"/api/v1/reports/product/search": search, "/api/v1/reports/product/label": label}

    def do_GET(self):
        parts = urlsplit(self.path)
        data = load(self.server.data_path)
        route = self.routes.get(parts.path.rstrip("/"))
        if self.headers.get("Authorization", "") != "Bearer " + data["apiKey"]:
            status, body = 401, [{"code": "UNAUTHORIZED", "message": "The API key is not valid"}]
        elif route is None:
            status, body = 404, [{"code": "NOT_FOUND", "message": f"No such path: {parts.path}"}]
        else:
            status, body = route(data, parse_qs(parts.query))
        payload = json.dumps(body, ensure_ascii=False).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(payload)))
        self.end_headers()
        self.wfile.write(payload)

    def log_message(self, fmt, *args):
        sys.stderr.write("veltanix-api: " + (fmt % args) + "\n")


def main():
    here = os.path.dirname(os.path.abspath(__file__))
    ap = argparse.ArgumentParser()
    ap.add_argument("--host", default="127.0.0.1")
    ap.add_argument("--port", type=int, default=443)
    ap.add_argument("--cert", required=True)
    ap.add_argument("--key", required=True)
    ap.add_argument("--data", default=os.path.join(here, "products.json"))
    args = ap.parse_args()
    server = ThreadingHTTPServer((args.host, args.port), Handler)
    server.data_path = args.data
    context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    context.load_cert_chain(args.cert, args.key)
    server.socket = context.wrap_socket(server.socket, server_side=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
